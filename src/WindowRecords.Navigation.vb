Option Compare Text

Partial Public Class WindowRecords
    Inherits System.Windows.Forms.Form

#Region "Event handlers"

#Region "Events from other forms"

#End Region ' Events from other forms

#Region "Events from this form"

#Region "Page control"

#Region "General page processing"

    '-------------------------------------- GENERAL PAGE-TO-PAGE PROCESSING FUNCTIONS -------------------------------------
    Private Sub StartUp()
        ' For use when data has been loaded into the databases.

        ' don't display tabs available only to limited group
        ShowOrganizationPage = Database_MANAGER.UserAccess(UserAccessTypes.VIEW_TRANSACTIONS)
        ' Both pages depend on the same right, 5.
        ShowContributionsPage = Database_MANAGER.UserAccess(UserAccessTypes.VIEW_TRANSACTIONS)

        ' initialize selected record data
        ChildPanel.Location = CongregantPanel.Location

        ' ---------------------------------------- SET UP USER ACCESS LIMITATIONS -------------------------------------------

        ' Disable new record function for limited roles
        NewRecordButton.Visible = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_GENERAL)
        ' Disable remove record function  for limited roles
        RemoveRecordButton.Visible = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_MEMBERSHIP)
        ' Restore permission
        CanRestore = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_MEMBERSHIP)

        ' Disable update functions for limited roles
        HH_SaveButton.Visible = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_GENERAL)
        ' Disable Add congregant function for limited roles
        AddCongregantButton.Visible = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_GENERAL)
        ' Disable Move Congregant function for limited roles
        MoveCongregantButton.Visible = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_MEMBERSHIP)

        ' Disable Add Child function for limited roles
        AddChildButton.Visible = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_GENERAL)
        ' Disable Move Child function for limited roles
        MoveChildButton.Visible = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_MEMBERSHIP) Or Database_MANAGER.UserAccess(UserAccessTypes.EDIT_RE)

        ' Disable Permanently removing Congregant for limited roles
        DeleteCongregantButton.Visible = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_MEMBERSHIP)
        ' Disable Permanently removing Child for limited roles
        DeleteChildButton.Visible = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_MEMBERSHIP) Or Database_MANAGER.UserAccess(UserAccessTypes.EDIT_RE)

        ' Only limited roles can change paper statement options
        PaperStatements.Enabled = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_MEMBERSHIP)
        PaperNewsletter.Enabled = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_MEMBERSHIP)

        ' Only limited roles can change the following values
        AffirmedDate.ReadOnly = Not Database_MANAGER.UserAccess(UserAccessTypes.EDIT_MEMBERSHIP)
        FirstVisitDate.ReadOnly = Not Database_MANAGER.UserAccess(UserAccessTypes.EDIT_MEMBERSHIP)
        ContactedDate.ReadOnly = Not Database_MANAGER.UserAccess(UserAccessTypes.EDIT_MEMBERSHIP)
        ContactedBy.ReadOnly = Not Database_MANAGER.UserAccess(UserAccessTypes.EDIT_MEMBERSHIP)
        SignedBook.ReadOnly = Not Database_MANAGER.UserAccess(UserAccessTypes.EDIT_MEMBERSHIP)

        ' Only limited roles can change RE Data
        UUCourse.Enabled = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_MEMBERSHIP) Or Database_MANAGER.UserAccess(UserAccessTypes.EDIT_RE)
        COAProgram.Enabled = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_MEMBERSHIP) Or Database_MANAGER.UserAccess(UserAccessTypes.EDIT_RE)

        ' Only Religious Ed can change RE Data
        REContact.Enabled = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_RE)
        REPickup.Enabled = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_RE)

        SetupLists()

        ' The leading empty entry allows a blank grade. Grade below uses the same list and the two
        ' must match.
        CongGrade.Items.AddRange(New Object() {"",
                                              "N",
                                              "PK",
                                              "K",
                                              "1",
                                              "2",
                                              "3",
                                              "4",
                                              "5",
                                              "6",
                                              "7",
                                              "8",
                                              "9",
                                              "10",
                                              "11",
                                              "12",
                                              "**"})

        ' set up popup menu
        With CongCheckListMenu.Items
            .Add("Email Lists", Nothing, AddressOf EmailListsList)
            .Add("Groups", Nothing, AddressOf GroupsList)
            .Add("Volunteering", Nothing, AddressOf VolunteeringList)
            .Add("RE Classes", Nothing, AddressOf CongClassList)
            .Add("Interests", Nothing, AddressOf InterestsList)
            .Add("Skills", Nothing, AddressOf SkillsList)
        End With

        Grade.Items.AddRange(New Object() {"",
                                              "N",
                                              "PK",
                                              "K",
                                              "1",
                                              "2",
                                              "3",
                                              "4",
                                              "5",
                                              "6",
                                              "7",
                                              "8",
                                              "9",
                                              "10",
                                              "11",
                                              "12",
                                              "**"})

        ' only Religious Ed can change RE Data
        StartYear.ReadOnly = Not Database_MANAGER.UserAccess(UserAccessTypes.EDIT_RE)
        COAYear.ReadOnly = Not Database_MANAGER.UserAccess(UserAccessTypes.EDIT_RE)
        OWLYear1.ReadOnly = Not Database_MANAGER.UserAccess(UserAccessTypes.EDIT_RE)
        OWLYear2.ReadOnly = Not Database_MANAGER.UserAccess(UserAccessTypes.EDIT_RE)
        OWLYear3.ReadOnly = Not Database_MANAGER.UserAccess(UserAccessTypes.EDIT_RE)
        OWLYear4.ReadOnly = Not Database_MANAGER.UserAccess(UserAccessTypes.EDIT_RE)

        '---------------------------------- CREATE POPUP MENUS ------------------------------------------'

        ' set up popup menu
        With ChildCheckListMenu.Items
            .Add("RE Classes", Nothing, AddressOf ChildClassList)
        End With

        ' set up popup menu
        ' build statement menu
        With HouseholdStatementDropDownList.DropDownItems
            ' Pledge Acknowledgement is offered only with right 6; every statement item uses the
            ' same click handler.
            If Database_MANAGER.UserAccess(UserAccessTypes.EDIT_TRANSACTIONS) Then
                .Add("Pledge Acknowledgement", Nothing, AddressOf CreateStatement_Click)
            End If
            .Add("Pledge", Nothing, AddressOf CreateStatement_Click)
            .Add("Contributions", Nothing, AddressOf CreateStatement_Click)
            .Add("Fee", Nothing, AddressOf CreateStatement_Click)
            .Add("Payments", Nothing, AddressOf CreateStatement_Click)
        End With

        ' Organization controls are set up only for users allowed to see that page.
        If ShowOrganizationPage Then
            ORG_SaveButton.Visible = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_GENERAL)

            OrgType.DataSource = Database_Organizations.OrganizationTypeNames

            ' build statement menu
            With OrganizationStatementDropDownList
                With .DropDownItems
                    .Add("Contributions", Nothing, AddressOf CreateStatement_Click)
                    .Add("Payments", Nothing, AddressOf CreateStatement_Click)

                End With
            End With
        End If

        If ShowContributionsPage Then

            ' disable contribution buttons for permissions
            ContribButton.Visible = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_TRANSACTIONS)
            PledgeButton.Visible = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_TRANSACTIONS)
            ReassignTransactionsButton.Visible = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_TRANSACTIONS)


            ' Contribution messages start empty until a record is displayed.
            AutoPayMessage.Text = ""
            SummaryMessage.Text = ""

            HistoryMessage.Text = ""
            NoTransactionsMessage.Hide()

        End If

        ' The record type must be set before SetupRecordType, which picks its tab page from it.
        SelectedRecordType = RecordTypes.HOUSEHOLD
        ' Set up look and actiona for selected record type 
        SetupRecordType()
        ' The flags are cleared after setup so that setting up the controls leaves no pending
        ' change.
        HouseholdChanged = False
        CongregantChanged = False
        CongEmailChanged = False
        ChildChanged = False
        OrganizationChanged = False
        NewRecord = False

        ' Makes the first VisibleChanged load the page with DisplayPage(1).
        InitialStartup = True

    End Sub

    Private Sub SetupLists()

        Dim anAffiliation As objAffiliationType

        ' set up affiliation list with lookup on congregant affiliations only
        With Affiliation
            ' Each list is cleared first, so calling SetupLists again does not duplicate entries.
            .Items.Clear()
            For Each anAffiliation In Databases.Households.AffiliationTypes()
                ' Only affiliation types marked as congregant types are listed.
                If anAffiliation.IsCongregantType Then
                    .Items.Add(anAffiliation)
                End If
            Next
        End With

        ' set up position list
        With Position
            .Items.Clear()
            .Items.AddRange(Databases.Households.Positions)
        End With

        ' set up prfoession list
        With Profession
            .Items.Clear()
            .Items.AddRange(Databases.Households.Professions)
        End With

    End Sub

    ''' <summary>
    ''' Shorthand for CheckSave(False): the user is asked before any pending changes are saved.
    ''' </summary>
    Public Function CheckSave() As Boolean

        Return CheckSave(False)

    End Function

    ''' <summary>
    ''' Pending changes count only when the matching save button is visible, so users without save
    ''' rights are never prompted and their edits are not saved here. Only the household,
    ''' congregant, child and organization flags are checked. Returns False only when SavePage
    ''' fails; declining the prompt still returns True.
    ''' </summary>
    Public Function CheckSave(ByVal AlwaysSave As Boolean) As Boolean
        ' Returns true unless the user chooses to abort the save.

        Dim ok As Boolean
        Dim cancelNew As Boolean

        ok = True
        ' save data if changed
        If Me.Visible Then

            ' A new record that is not saved by this call is cancelled below, so leaving it
            ' through any path that calls CheckSave discards it.
            cancelNew = NewRecord

            If ((HH_SaveButton.Visible And (HouseholdChanged Or CongregantChanged Or ChildChanged)) Or
                    (ORG_SaveButton.Visible And OrganizationChanged)) Then
                If AlwaysSave Then
                    ok = SavePage()
                    cancelNew = False
                Else
                    Dim askName As String
                    ' The prompt names the most specific edited item: congregant first, then
                    ' child, otherwise the window title.
                    If CongregantChanged Then
                        askName = ThisCongregant.Name
                    ElseIf ChildChanged Then
                        askName = ThisChild.Name
                    Else
                        askName = Me.Text
                    End If
                    If Utilities.AskToSaveChanges(askName) Then
                        ok = SavePage()
                        cancelNew = False
                    End If
                End If
            End If

            ' Cancelling applies only on the household and organization pages; on the
            ' contributions page a pending new record is left as is.
            If cancelNew Then
                ' reset any changes for validate
                Select Case CurrentPage.Name
                    Case HouseholdPage.Name, OrganizationPage.Name
                        CancelRecord()
                End Select
            End If

        End If

        Return ok

    End Function

    Private Sub FormRecordWindow_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        ' force refresh of form in case table controls were painted over

        Me.Refresh()

    End Sub

    Private Sub FormRecordWindow_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' make sure data is saved before closing

        If Me.Visible And Not HasClosed Then
            ' Closing is cancelled only when a save fails.
            e.Cancel = Not CheckSave()
        End If

    End Sub

    Private Sub FormRecordWindow_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed

        HasClosed = True

    End Sub

    Private Sub FormRecordWindow_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' if flag is set, restart 

        If Me.Visible And Not HasClosed Then
            CurrentPage = RecordPages.SelectedTab
            ' Index 0 is "Email Lists", added first in StartUp; reordering that menu would enable
            ' the wrong item.
            CongCheckListMenu.Items.Item(0).Enabled = ConstantContactInterface.Available
            ' The first showing loads with DisplayPage(1) while the control menu is hidden; later
            ' showings redisplay with DisplayPage(0).
            If InitialStartup Then
                HH_ControlMenu.Visible = False
                Me.Refresh()
                DisplayPage(1)
                HH_ControlMenu.Visible = True
                InitialStartup = False
            Else
                DisplayPage(0)
            End If
        End If

    End Sub

    Public Sub SelectRecordType(ByVal RecordType As RecordTypes)

        ' Choosing the type already shown does nothing, so its current record is kept.
        If Not (RecordType = SelectedRecordType) Then
            ' display record on selected page
            SelectedRecordType = RecordType

            ' Set up look and action for selected record type 
            SetupRecordType()
            ' The ID is cleared so no record ID from the other record type is used when the new
            ' type loads.
            CurrentRecordID = ""

            DisplayPage(1)
        End If

    End Sub

    Private Sub PreviousButton_Click(sender As Object, e As EventArgs) Handles PreviousRecordButton.Click
        ' move to previous record

        If CheckSave() Then
            DisplayPage(-1)
        End If

    End Sub

    Private Sub NextButton_Click(sender As Object, e As EventArgs) Handles NextRecordButton.Click
        ' move to next record

        If CheckSave() Then
            DisplayPage(-3)
        End If

    End Sub

    Private Sub LookupButton_Click(sender As Object, e As EventArgs) Handles LookupRecordButton.Click
        ' lookup specific record

        Dim household As objHousehold
        Dim organization As objOrganization

        If CheckSave() Then

            Using aForm As New FormLookup("Select record to display", LookupRecordTypes.BASERECORD, "Select", True)

                With aForm

                    With .LookupList

                        ' load list box
                        .BeginUpdate()
                        Select Case SelectedRecordType
                            Case RecordTypes.HOUSEHOLD
                                For Each household In Databases.Households.Records
                                    .Items.Add(household)
                                Next
                            Case RecordTypes.ORGANIZATION
                                For Each organization In Databases.Organizations.Records
                                    .Items.Add(organization)

                                Next
                        End Select
                        .EndUpdate()
                        .Refresh()

                        If .Items.Count = 0 Then
                            MsgBox("No records", , "Lookup Record")
                            ' Exit Sub inside Using still disposes the lookup form.
                            Exit Sub
                        End If

                    End With

                    ' Display the form as a modal dialog box
                    If .ShowDialog = DialogResult.OK Then
                        ' CurrentRecordID must be set before DisplayPage(-6), which positions on
                        ' that record.
                        CurrentRecordID = .LookupList.SelectedItem.RecordID

                        ' position selected record
                        DisplayPage(-6)
                    End If

                End With

            End Using

        End If

    End Sub

    Private Sub ArchivesButton_Click(sender As Object, e As EventArgs) Handles ArchivesButton.Click
        ' lists and selects the record to add

        If CheckSave() Then

            Select Case SelectedRecordType
                Case RecordTypes.HOUSEHOLD
                    ' check if user wants to see individuals or households
                    Dim useIndividuals As Boolean = False
                    Using Form As New FormSelectArchive

                        ' Display the form as a modal dialog box
                        useIndividuals = (Form.ShowDialog = DialogResult.No)
                    End Using
                    If useIndividuals Then
                        ArchivesIndividuals()
                    Else
                        ArchivesHouseholds()
                    End If
                Case RecordTypes.ORGANIZATION
                    ' always show organizations
                    ArchivesOrganizations()
            End Select

        End If

    End Sub

    Private Sub ArchivesHouseholds()
        ' lists and selects the record to add

        Dim household, selected As objHousehold

        Using aForm As New FormLookup("Archived records", LookupRecordTypes.BASERECORD, IIf(CanRestore, "Restore", "View"), True)

            With aForm

                With .LookupList

                    ' load list box
                    .BeginUpdate()
                    For Each household In Databases.Households.InactiveRecords
                        .Items.Add(household)
                    Next
                    .EndUpdate()
                    .Refresh()
                    If .Items.Count = 0 Then
                        MsgBox("No archived records", , "Archives")
                        Exit Sub
                    End If
                End With

                ' Display the form as a modal dialog box
                If .ShowDialog = DialogResult.OK AndAlso CanRestore Then
                    selected = .LookupList.SelectedItem
                    With selected
                        ' The default button is No, so pressing Enter does not restore.
                        If MsgBox("Restore this household?", vbQuestion + vbYesNo + vbDefaultButton2, .LookupName) = vbYes Then
                            StatusBarManager.Updating()
                            Databases.Households.RestoreHousehold(selected)
                            StatusBarManager.Clear()
                            CurrentRecordID = .RecordID

                            ' position restored record
                            DisplayPage(-6)
                        End If
                    End With
                End If

            End With

        End Using

    End Sub

    Private Sub ArchivesIndividuals()
        ' lists and selects the individual to add

        Dim individual, selected As objIndividual

        Using aForm As New FormLookup("Archived records", LookupRecordTypes.INDIVIDUAL, IIf(CanRestore, "Restore", "View"), True)

            With aForm

                With .LookupList

                    ' load list box
                    .BeginUpdate()
                    For Each individual In Databases.Households.DeletedIndividuals
                        .Items.Add(individual)
                    Next
                    .EndUpdate()
                    .Refresh()
                    If .Items.Count = 0 Then
                        MsgBox("No archived records", , "Archives")
                        Exit Sub
                    End If
                End With

                ' Display the form as a modal dialog box
                If .ShowDialog = DialogResult.OK AndAlso CanRestore Then
                    selected = .LookupList.SelectedItem

                    With selected
                        ' determine if the individual's household is still active
                        If Databases.Households.GetRecord(.RecordID) IsNot Nothing Then

                            If MsgBox("Restore this individual?", vbQuestion + vbYesNo + vbDefaultButton2, .Name) = vbYes Then
                                StatusBarManager.Updating()
                                ' is active, restore as a non-primary member
                                .IsPrimary = False
                                With Databases.Households
                                    .RestoreIndividual(selected)
                                    ' reset the household
                                    .ResetHousehold(selected.RecordID)
                                End With
                                StatusBarManager.Clear()
                                CurrentRecordID = .RecordID

                                ' position restored record
                                DisplayPage(-6)
                                ' bring up for edit
                                ThisCongregant = selected
                                SelectCongregant()
                                DisplayCongregant()

                            End If
                        Else
                            ' household no longer active
                            If MsgBox("This individual's former household is no longer active." & vbLf &
                                                 "Create a new household for this individual?", vbQuestion + vbYesNo + vbDefaultButton2, .Name) = vbYes Then
                                StatusBarManager.Updating()
                                With Databases.Households
                                    ' The individual is moved before being restored. RecordID is
                                    ' read only afterwards, so it reflects whatever household
                                    ' MoveCongregant leaves it in.
                                    .MoveCongregant(selected, "")
                                    .RestoreIndividual(selected)
                                End With
                                StatusBarManager.Clear()
                                CurrentRecordID = selected.RecordID

                                ' position restored record
                                DisplayPage(-6)
                            End If
                        End If
                    End With

                End If

            End With

        End Using

    End Sub

    Private Sub ArchivesOrganizations()
        ' lists and selects the record to add

        Dim organization, selected As objOrganization

        Using aForm As New FormLookup("Archived records", LookupRecordTypes.BASERECORD, IIf(CanRestore, "Restore", "View"), True)

            With aForm

                With .LookupList

                    ' load list box
                    .BeginUpdate()
                    For Each organization In Databases.Organizations.InactiveRecords
                        .Items.Add(organization)
                    Next
                    .EndUpdate()
                    .Refresh()
                    If .Items.Count = 0 Then
                        MsgBox("No archived records", , "Archives")
                        Exit Sub
                    End If
                End With

                ' Display the form as a modal dialog box
                If .ShowDialog = DialogResult.OK AndAlso CanRestore Then
                    selected = .LookupList.SelectedItem
                    If MsgBox("Restore this organization?", vbQuestion + vbYesNo + vbDefaultButton2, selected.LookupName) = vbYes Then
                        StatusBarManager.Updating()
                        selected.Restore()
                        StatusBarManager.Clear()
                        CurrentRecordID = selected.RecordID
                        ' reset all organizations
                        Databases.Organizations.ResetAllOrganizations()

                        ' position restored record
                        DisplayPage(-6)
                    End If
                End If

            End With

        End Using

    End Sub

    Private Sub PrintScreenButton_Click(sender As Object, e As EventArgs) Handles PrintScreenButton1.Click, PrintScreenButton2.Click, PrintScreenButton3.Click
        ' record do printing

        If CheckSave() Then
            ' Printing happens only after pending changes are saved or declined; a failed save
            ' prints nothing.
            Print.PrintScreen(Me)
        End If

    End Sub

    Private Sub SetupRecordType()

        ' this procedure sets up the general appearance depending of the record type
        Select Case SelectedRecordType

            Case RecordTypes.HOUSEHOLD
                ShowRecordTabPage(HouseholdPage)
                SelectDonorLabel.Visible = True
                SelectDonor.Visible = True
                ReassignTransactionsButton.Visible = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_TRANSACTIONS)
                HouseholdStatementDropDownList.Visible = True
                OrganizationStatementDropDownList.Visible = False
                PledgeButton.Enabled = True
                AutoPayButton.Visible = True
                C_StatementSeparator.Visible = True

            Case RecordTypes.ORGANIZATION
                ShowRecordTabPage(OrganizationPage)
                SelectDonorLabel.Visible = False
                SelectDonor.Visible = False
                ReassignTransactionsButton.Visible = False
                HouseholdStatementDropDownList.Visible = False
                OrganizationStatementDropDownList.Visible = True
                PledgeButton.Enabled = False
                AutoPayButton.Visible = False
                ' For organizations the statement separator is shown only to users with right 6.
                C_StatementSeparator.Visible = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_TRANSACTIONS)
        End Select

        ' Must follow ShowRecordTabPage, which sets the CurrentPage that SetRecordMenu switches
        ' on.
        SetRecordMenu()

    End Sub

    Private Sub SetRecordMenu()

        ' set the record menu according to the current page
        Select Case CurrentPage.Name
            Case HouseholdPage.Name
                RecordMenuSeparator1.Visible = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_GENERAL)
                NewRecordButton.Visible = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_GENERAL)
                RemoveRecordButton.Visible = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_MEMBERSHIP)
                RecordMenuSeparator2.Visible = True
                ArchivesButton.Visible = True
                CanRestore = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_MEMBERSHIP)
            Case OrganizationPage.Name
                RecordMenuSeparator1.Visible = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_GENERAL)
                NewRecordButton.Visible = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_GENERAL)
                ' Organizations need right 6 to remove or restore, households right 3.
                RemoveRecordButton.Visible = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_TRANSACTIONS)
                RecordMenuSeparator2.Visible = True
                ArchivesButton.Visible = True
                CanRestore = Database_MANAGER.UserAccess(UserAccessTypes.EDIT_TRANSACTIONS)
            ' CanRestore is not changed here; it keeps the value from the last record page, but
            ' Archives is hidden on this page.
            Case ContributionsPage.Name
                RecordMenuSeparator1.Visible = False
                RecordMenuSeparator2.Visible = False
                NewRecordButton.Visible = False
                RemoveRecordButton.Visible = False
                ArchivesButton.Visible = False
        End Select

    End Sub

    Private Sub ShowRecordTabPage(ByVal recordpage As TabPage)
        ' displays the record page

        With RecordPages
            With .TabPages
                ' The tabs are rebuilt on each call, so only the page for the current record type
                ' is ever shown, plus contributions when allowed.
                .Clear()
                .Add(recordpage)
                If ShowContributionsPage Then
                    .Add(ContributionsPage)
                End If
            End With
            ' set current record page
            .SelectTab(0)
            ' Tab 0 is always the record page, so CurrentPage is reset to it whenever the record
            ' type changes.
            CurrentPage = .SelectedTab

            ' Reset drawing to eliminate fold efffect
            .Refresh()
        End With

    End Sub

    Private Sub RecordPages_Click(sender As Object, e As EventArgs) Handles RecordPages.Click
        ' process click on record page tab

        Dim aTab As TabPage

        ' Comparing with CurrentPage stops re-clicking the open tab from saving and redisplaying.
        If Not RecordPages.SelectedTab.Equals(CurrentPage) Then

            ' remember which tab the user wanted
            aTab = RecordPages.SelectedTab

            ' save any changes
            If HouseholdChanged Or CongregantChanged Or ChildChanged Or OrganizationChanged Then
                ' reset to previous page before saving
                RecordPages.SelectTab(CurrentPage)
                ' The previous tab is selected again before saving so the page being saved is the
                ' one shown during the prompt. If the save fails the user stays there.
                If Not CheckSave() Then
                    Exit Sub
                End If
                ' set to selected page
                RecordPages.SelectTab(aTab)
            End If

            ' While a new record is being created the tab change is undone, even after a
            ' successful save.
            If NewRecord Then
                ' cannot switch page when creating record
                RecordPages.SelectTab(CurrentPage)
                Exit Sub
            End If

            ' display current record page
            CurrentPage = RecordPages.SelectedTab

            ' set record menu
            SetRecordMenu()

            ' display page
            DisplayPage()
        End If

    End Sub

    Private Sub DisplayPage()
        DisplayPage(Nothing)
    End Sub


    Private Sub DisplayPage(ByVal LoadRecordCode As Integer?)
        '-------------------------------------- DISPLAY PAGE FUNCTIONS -----------------------------------------
        ' displays the data for the selected record

        If Not NewRecord Then
            ' enable the record menu items based on the current record
            RemoveRecordButton.Enabled = True

            AddCongregantButton.Enabled = True
            AddChildButton.Enabled = True
        End If

        StatusBarManager.Retrieving()
        ' The refresh shows the retrieving status before the slow load begins.
        Me.Refresh()

        Select Case SelectedRecordType
            Case RecordTypes.HOUSEHOLD
                DisplayPage_Household(LoadRecordCode)
            Case RecordTypes.ORGANIZATION
                DisplayPage_Organization(LoadRecordCode)
        End Select

        StatusBarManager.Clear()

    End Sub

#End Region ' General page processing

#End Region ' Page control

#End Region ' Events from this form

#End Region ' Event handlers

#Region "Declarations"

    Private HasClosed As Boolean = False

    ' Records the record ID for restoring at startup after a screen refresh
    Private CurrentRecordID As String = ""

    ' Displays the current record type (household or organization)

    Public HouseholdChanged As Boolean = False
    Public CongregantChanged As Boolean = False
    Public ChildChanged As Boolean = False
    Public OrganizationChanged As Boolean = False
    Public CongEmailChanged As Boolean = False
    Public ContactInfoChanged As Boolean = False

    Private CheckSaveFailed As Boolean = False

    ' whether the user may restore archived records
    Private CanRestore As Boolean = False

#Region "Properties"

#End Region ' Properties

#Region "Methods"

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        ' initialize selected record data
        StartUp()

    End Sub

#End Region ' Methods

#End Region ' Declarations

End Class
