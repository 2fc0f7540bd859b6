' Runs the Membership window, which edits the list of congregant groups, shows who belongs to and
' who leads the selected group, and offers report and administration menus. The constructor hides
' controls according to user rights and fills the menus. LoadCategories and LoadItems fill the
' category filters and the group list, and selecting a group runs DisplayItem to fill the detail
' fields. Edits set FormChanged, and each navigation handler calls CheckSave first, which either
' saves through SaveItem or reverts through Cancel_Button_Click. Reordering, adding, removing or
' restoring a group sets ReorderedItems so that ResetItems runs before the next reload or on
' close. Option Compare Text makes the = and Select Case string comparisons here, including ID
' matches, ignore case.
Option Compare Text

Imports System.Collections.Generic
Imports Microsoft.VisualBasic.MsgBoxStyle

Public Class WindowMembership : Inherits Form

    ''' <summary>
    ''' Tab, category-filter and group-list indexes last accepted. Handlers put the selection back
    ''' to these while asking to save, so a failed save leaves the view on the edited group.
    ''' </summary>
    Private lastpage As Integer = 0
    Private lastcategoryindex As Integer = -1
    Private lastitemindex As Integer = -1

    ''' <summary>
    ''' Dirty flag for the detail fields. It is set by user edits and also by any programmatic
    ''' change to ItemName, so code that fills the fields clears it afterwards.
    ''' </summary>
    Private FormChanged As Boolean = False
    ''' <summary>
    ''' Set whenever group order may have changed. LoadItems and FormClosing check it and run
    ''' ResetItems before clearing it.
    ''' </summary>
    Private ReorderedItems As Boolean = False
    ''' <summary>
    ''' True while the form is in the add state, so that the next save creates a new group instead
    ''' of updating the selected one.
    ''' </summary>
    Private NewItem As Boolean = False

    ''' <summary>
    ''' Decides whether the archive lookup offers Restore or only View. It is set from the edit
    ''' right in the constructor.
    ''' </summary>
    Private CanRestore As Boolean = False

    ''' <summary>
    ''' Hides the administration tab and the editing controls according to user rights, resets the
    ''' name-list edit buttons, then fills the three report menus side by side.
    ''' </summary>
    Public Sub New()

        InitializeComponent()

        '=====================================================================
        ' Initialize the Record Control frame
        '=====================================================================
        Me.Text = "Membership"

        ' Administration Tab Page

        If UserAccess(UserAccessTypes.ADMIN) Then
            ' A clicked ToolStripItem passes itself as sender, so one handler can serve several
            ' entries.
            With AdminList.Items
                .Add("Broadcast Email List", Nothing, AddressOf EmailLists.CreateBulk)
                .Add("Edit Affiliation Types", Nothing, AddressOf DataMaintenance.Membership)
                .Add("Edit Position Names", Nothing, AddressOf DataMaintenance.Membership)
                .Add("Edit Interests List", Nothing, AddressOf DataMaintenance.Membership)
                .Add("Edit Skills List", Nothing, AddressOf DataMaintenance.Membership)
            End With
        Else
            ' Without admin rights the whole tab is removed rather than hidden.
            WinTabPages.TabPages.Remove(AdminPage)
        End If

        'User with restricted rights cannot modify records.
        If UserAccess(UserAccessTypes.EDIT_MEMBERSHIP) Then
            CanRestore = True
        Else
            ' Without the edit right every control that changes records is hidden or disabled.
            ' SaveButton.Visible is later read by CheckSave and DisplayItem, and
            ' EditNames1/2.Enabled by the reset routines, so these settings also decide whether
            ' saving or editing is ever offered.
            SaveButton.Visible = False
            AddButton.Visible = False
            MoveUpButton.Visible = False
            MoveDownButton.Visible = False
            RemoveButton.Visible = False
            EditNames1.Enabled = False
            EditNames2.Enabled = False
            EditCategoryList.Visible = False
            ItemName.Enabled = False
            CategoriesList.Enabled = False
            CanRestore = False
        End If

        ' Set the selection mode of the list
        Names1List.Tag = SelectionMode.None
        ' Tag keeps each list's resting selection mode. Edit mode switches a list to One, and
        ' EditNames1_Reset and EditNames2_Reset restore this value from Tag.
        Names2List.Tag = SelectionMode.None

        ' Both name lists are still empty here, so the reset leaves their Edit buttons hidden.
        EditNames1_Reset()
        EditNames2_Reset()

        RemoveButton.Enabled = False

        ' Now set the change flag to false
        FormChanged = False

        '=========================================================================
        ' Now put the Show functions in the reports lists
        '=========================================================================
        With ReportsList1.Items

            ' Header entries are bold and have no click handler. Entries added with empty text act
            ' as spacers between sections.
            Dim item As ToolStripItem = .Add("DIRECTORIES")
            item.Font = New Font(item.Font, FontStyle.Bold)
            item = Nothing
            .Add("Congregation Households", Nothing, AddressOf Directories.Create)
            .Add("Member Households", Nothing, AddressOf Directories.Create)

            .Add("")

            item = .Add("MAILING LABELS")
            item.Font = New Font(item.Font, FontStyle.Bold)
            item = Nothing
            .Add("Congregation Households", Nothing, AddressOf Labels.Create)
            .Add("Member Households", Nothing, AddressOf Labels.Create)

            .Add("")

            .Add("Households without Email", Nothing, AddressOf Labels.Create)
            .Add("Member Households without Email", Nothing, AddressOf Labels.Create)
            .Add("Households Receiving Paper Newsletter", Nothing, AddressOf Labels.Create)

            ' The Constant Contact section is added only when the interface reports itself
            ' available.
            If ConstantContactInterface.Available Then
                .Add("")
                item = .Add("CONSTANT CONTACT")
                item.Font = New Font(item.Font, FontStyle.Bold)
                item = Nothing
                .Add("Constant Contact Status", Nothing, AddressOf Lists.Create)
                .Add("Constant Contact Unmatched", Nothing, AddressOf Lists.Create)
                .Add("Constant Contact Unsubscribed Households", Nothing, AddressOf Lists.Create)
            End If

        End With

        ' ReportsList1 is filled first, because its width, and so this position, depends on its
        ' items. ReportsList3 depends on ReportsList2 in the same way. Mono sizes a list only on
        ' layout.
        ReportsList1.PerformLayout()
        ' Places the second menu 25 pixels to the right of the first, using the width measured by
        ' the layout just performed.
        ReportsList2.Left = ReportsList1.Left + ReportsList1.Width + 25
        With ReportsList2.Items

            Dim item As ToolStripItem = .Add("HOUSEHOLDS")
            item.Font = New Font(item.Font, FontStyle.Bold)
            item = Nothing
            .Add("Congregation Households", Nothing, AddressOf Lists.Create)
            .Add("Primary Congregant Households", Nothing, AddressOf Lists.Create)
            .Add("Member Households", Nothing, AddressOf Lists.Create)
            .Add("Households by Affiliation Type", Nothing, AddressOf Lists.Create)
            .Add("Inactive Households", Nothing, AddressOf Lists.Create)
            .Add("Household Names with Contact Info", Nothing, AddressOf Lists.Create)

            .Add("")

            item = .Add("MEMBERSHIP")
            item.Font = New Font(item.Font, FontStyle.Bold)
            item = Nothing
            ' These two entry texts come from constants on Lists rather than literals.
            .Add(Lists.NEW_MEMBERS_THIS_YEAR, Nothing, AddressOf Lists.Create)
            .Add(Lists.NEW_MEMBERS_PAST_FIVE_YEARS, Nothing, AddressOf Lists.Create)
            .Add("First Time Visitors in Past 6 Months", Nothing, AddressOf Lists.Create)
            .Add("Affiliation Affirmation", Nothing, AddressOf Lists.Create)
            .Add("Members History", Nothing, AddressOf Lists.Create)
            .Add("Former Members", Nothing, AddressOf Lists.Create)

            .Add("")

            item = .Add("STATISTICS")
            item.Font = New Font(item.Font, FontStyle.Bold)
            item = Nothing
            ' Set the Print buttons' .Tags to give reference
            ' to the percentages instance.
            .Add("Congregation Statistics", Nothing, AddressOf Reports.Create).Tag = "Membership"
            .Add("Membership Statistics", Nothing, AddressOf Reports.Create).Tag = "Membership"
            .Add("Congregation Demographics", Nothing, AddressOf Reports.Create).Tag = "Membership"

        End With

        ReportsList2.PerformLayout()
        ' Same placement rule: the third menu follows the second's measured width.
        ReportsList3.Left = ReportsList2.Left + ReportsList2.Width + 25
        With ReportsList3.Items

            Dim item As ToolStripItem = .Add("INDIVIDUALS")
            item.Font = New Font(item.Font, FontStyle.Bold)
            item = Nothing
            .Add("Congregants and Children", Nothing, AddressOf Lists.Create)
            .Add("Congregants", Nothing, AddressOf Lists.Create)
            .Add("Members", Nothing, AddressOf Lists.Create)
            .Add("Congregants by Affiliation Type", Nothing, AddressOf Lists.Create)
            .Add("Children", Nothing, AddressOf Lists.Create)
            .Add("Minors (age 18 or younger)", Nothing, AddressOf Lists.Create)
            .Add("Staff and Leadership", Nothing, AddressOf Lists.Create)

            .Add("")

            .Add("Congregant Interests", Nothing, AddressOf Lists.Create)
            .Add("Congregant Skills", Nothing, AddressOf Lists.Create)

            .Add("")

            item = .Add("GROUPS")
            item.Font = New Font(item.Font, FontStyle.Bold)
            item = Nothing
            .Add("Congregant Groups", Nothing, AddressOf Lists.Create)
            .Add("Congregant Group Leaders", Nothing, AddressOf Lists.Create)
            .Add("Congregants Not In Any Group", Nothing, AddressOf Lists.Create)

        End With

    End Sub

    ''' <summary>
    ''' Fills the name field, the category choice and both name lists for the group selected in
    ''' ItemsList, then resets the edit buttons and clears the dirty flags. It expects ItemsList to
    ''' have a selection.
    ''' </summary>
    Private Sub DisplayItem()

        'Display the selected item.

        StatusBarManager.Retrieving()

        ' Make sure the selected category is initialized
        If SelectCategoryList.SelectedIndex > 0 Then
            ' Index 0 of the filter is the plain "ALL" string, not a category, so the index is
            ' tested before the cast. A selected category that is missing from the stored
            ' collection triggers a reload.
            If Not MyCategories.Contains(DirectCast(SelectCategoryList.SelectedItem, objBaseList).ID) Then
                LoadCategories()
            End If
        End If

        'Make sure the item is in the list
        If Not MyItems.Contains(DirectCast(ItemsList.SelectedItem, objBaseGroup).ID) Then
            LoadItems()
        End If

        ' Display the new information
        Dim Item As objBaseGroup = ItemsList.SelectedItem
        ' Assigning the name fires ItemName_Changed and sets FormChanged. The flags are cleared at
        ' the end of this method, so displaying a group never counts as an edit.
        ItemName.Text = Item.Name

        ' The list is disabled while selecting so that CategoriesList_Changed ignores this
        ' programmatic change. It is re-enabled only for users who can save. If no entry matches
        ' the group's category, the previous selection stays.
        With CategoriesList
            .Enabled = False
            For Each Cat As objCategory In .Items
                If Cat.ID = Item.CategoryID Then
                    .SelectedItem = Cat
                    Exit For
                End If
            Next
            .Enabled = SaveButton.Visible
        End With

        Dim IndList As New List(Of objIndividual)
        With Names1List
            .Items.Clear()
            .BeginUpdate()
            ' Membership is found by scanning every congregant of every household and checking
            ' whether their group collection holds this group's ID, so the cost grows with the
            ' total number of congregants.
            For Each HH As objHousehold In Databases.Households.Records
                For Each Ind As objIndividual In HH.Congregants
                    If Databases.Households.Groups(Ind).Contains(Item.ID) Then
                        IndList.Add(Ind)
                    End If
                Next
            Next
            IndList.Sort()
            ' An upper bound of Count - 1 gives exactly Count slots. For example, 3 matches give
            ' Inds(2) with indexes 0 to 2, and 0 matches give an empty array.
            Dim Inds(IndList.Count - 1) As objIndividual
            IndList.CopyTo(Inds)
            .Items.AddRange(Inds)
            .EndUpdate()
            .Refresh()
        End With

        ' The same list is reused to collect the group's leaders.
        IndList.Clear()

        With Names2List
            .Items.Clear()
            .BeginUpdate()
            For Each HH As objHousehold In Databases.Households.Records
                For Each Ind As objIndividual In HH.Congregants
                    ' Same scan as above, but using each person's leadership collection instead of
                    ' their membership collection.
                    If Databases.Households.GroupLead(Ind).Contains(Item.ID) Then
                        IndList.Add(Ind)
                    End If
                Next
            Next
            IndList.Sort()
            Dim Inds(IndList.Count - 1) As objIndividual
            IndList.CopyTo(Inds)
            .Items.AddRange(Inds)
            .EndUpdate()
            .Refresh()
        End With

        ' Update all the buttons
        EditNames1_Reset()
        EditNames2_Reset()
        MoveUpButton.Enabled = True
        MoveDownButton.Enabled = True
        RemoveButton.Enabled = True

        ' Return the save-check flags to the original state
        NewItem = False
        FormChanged = False
        StatusBarManager.Clear()

    End Sub

    ''' <summary>
    ''' Writes the edited name and category to the selected group, or to a new group in the add
    ''' state. It returns False only when the name is blank, and True both after a save and when
    ''' nothing changed. After saving it reloads the list and reselects the group by ID.
    ''' </summary>
    Public Function SaveItem() As Boolean

        'Save the current data back into the table.

        SaveItem = False

        If FormChanged Then

            ' Make sure the item is valid and has a name.

            If Not ValidateInput.IsNotBlank(ItemName) Then Exit Function

            '--------------------------------------------------------------------

            ItemsList.Enabled = False
            StatusBarManager.Updating()

            ' Get the current item record
            Dim Item As objBaseGroup = Nothing
            If NewItem Then
                Item = Databases.Households.NewGroup()
                ' A new group is placed after all existing ones, and the order flag makes the next
                ' load reset indexes.
                Item.Order = NextOrder()
                NewItem = False
                ReorderedItems = True
            Else
                Item = ItemsList.SelectedItem
            End If

            ' Enter parameter values to be saved
            ItemsList.Enabled = False

            ' Save the changes
            With Item
                .Name = ItemName.Text
                ' Index 0 is the "(none)" entry, which stores a blank category.
                If CategoriesList.SelectedIndex > 0 Then
                    .CategoryID = (DirectCast(CategoriesList.SelectedItem, objCategory)).ID
                Else
                    .CategoryID = ""
                End If
                .Update()
            End With

            ' Turn off the information-changed flag
            FormChanged = False

            ' Sort the list and reselect the item
            StatusBarManager.Clear()
            ItemsList.Enabled = True
            ' Both category lists are built from the same collection in the same order after one
            ' leading entry, so the saved group's CategoriesList index selects its own category in
            ' the filter (the third category is index 3 in both). This keeps the saved group
            ' visible. "(none)" at index 0 maps to "ALL", and -1 leaves an "ALL" filter as it is.
            If SelectCategoryList.SelectedIndex > 0 Then
                LoadItems((CategoriesList.SelectedIndex))
            Else
                LoadItems(-1)
            End If
            ' Selecting with the list enabled fires ItemsList_SelectedIndexChanged, which
            ' redisplays the saved group.
            SelectItem((Item.ID))

        End If

        ' Success
        Return True

    End Function

    ''' <summary>
    ''' Wraps FormChanged under the name used by the navigation handlers.
    ''' </summary>
    Private Property ItemChanged() As Boolean
        Get
            ItemChanged = FormChanged
        End Get
        Set(ByVal Value As Boolean)
            FormChanged = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns all groups, active and inactive. Callers filter on IsActive themselves.
    ''' </summary>
    Private Function MyItems() As Collection

        'Return a collection of all items.

        Return Databases.Households.Groups

    End Function

    Private Function MyCategories() As Collection

        'Returns a collection of all categories.

        Return Databases.Households.GroupCategories()

    End Function

    ''' <summary>
    ''' The person's memberships. Callers use Contains and Item with a group ID as the key.
    ''' </summary>
    Private Function MyName1Assignments(ByVal Person As objIndividual) As Collection
        Return Databases.Households.Groups(Person)
    End Function

    ''' <summary>
    ''' The groups the person leads, keyed in the same way by group ID.
    ''' </summary>
    Private Function MyName2Assignments(ByVal Person As objIndividual) As Collection
        Return Databases.Households.GroupLead(Person)
    End Function

    ''' <summary>
    ''' End date stamped on removed assignments: the current date and time, whatever the group.
    ''' </summary>
    Private Function MyAssignmentEndDate(ByVal Group As objBaseGroup) As Date
        Return Now
    End Function

    Private Sub EditMyCategories()

        DataMaintenance.Membership("Edit Group Categories List", False)

    End Sub

    ''' <summary>
    ''' Runs before a reload, or on close, after any change in group order.
    ''' </summary>
    Private Sub ResetItems()

        'Reset all item indexes.

        Databases.Households.ResetGroups()

    End Sub

    Private Sub CheckAutoSave()

        'Handle an aoto-save condition.

    End Sub

    Private Sub ItemCategoryChanged()

        'Handle the selection of a new catagory.

    End Sub

    Private Sub UpdateItem(ByVal Item As Object)

        'Update the item record.

        DirectCast(Item, objBaseGroup).Update()

    End Sub

    ''' <summary>
    ''' Setting index 0 while the list is enabled fires CategoriesList_Changed and marks the form
    ''' dirty. AddButton_Click clears the flag again after calling this.
    ''' </summary>
    Private Sub AddItem()

        'Add a new item.

        CategoriesList.SelectedIndex = 0
        Names1List.Items.Clear()
        Names2List.Items.Clear()

    End Sub

    Private Sub RemoveItem(ByVal Item As Object)

        'Remove an item.

        Databases.Households.RemoveGroup(DirectCast(Item, objBaseGroup))

    End Sub

    ''' <summary>
    ''' A restored group becomes active, goes after all other groups and loses its category, so it
    ''' shows under the "ALL" filter.
    ''' </summary>
    Private Sub RestoreItem(ByVal Item As Object)

        'Restore an item.

        Dim obj As objBaseGroup = DirectCast(Item, objBaseGroup)
        With obj
            .IsActive = True
            .Order = NextOrder()
            .CategoryID = ""
            .Update()
        End With

    End Sub

    ''' <summary>
    ''' The save check runs only while the form is visible, and a failed save cancels closing. The
    ''' order reset runs only when the form really closes.
    ''' </summary>
    Private Sub Form_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Me.Visible Then
            e.Cancel = Not CheckSave()
        End If
        If Not e.Cancel And ReorderedItems Then
            ResetItems()
            ReorderedItems = False
        End If
    End Sub

    Private Sub PrintScreenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintScreenButton.Click
        If CheckSave() Then Print.PrintScreen(Me)
    End Sub

    ''' <summary>
    ''' Keeps the selection on the edited group until CheckSave succeeds, then displays the newly
    ''' chosen one.
    ''' </summary>
    Private Sub ItemsList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ItemsList.SelectedIndexChanged

        'Handle the selection of a new item from the list.

        With ItemsList

            ' Enabled doubles as a reentrancy guard: selection changes made while the list is
            ' disabled, here or in other methods, return at once.
            If Not .Enabled Then Exit Sub
            .Enabled = False

            Dim tmp_index As Integer = .SelectedIndex

            ' Reset list index in case changes are canceled
            If ItemChanged Then .SelectedIndex = lastitemindex

            If CheckSave() Then
                .SelectedIndex = tmp_index
                lastitemindex = tmp_index
                RemoveButton.Enabled = (.SelectedIndex >= 0)
                .Enabled = True
                ' A cleared selection (-1) only updates the Remove button and shows nothing.
                If .SelectedIndex < 0 Then Exit Sub
                DisplayItem()
                .Select()
            Else
                .Enabled = True
            End If

        End With

    End Sub

    Private Sub SaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click

        SaveItem()

    End Sub

    ''' <summary>
    ''' A new unsaved group is dropped by selecting the first group, or by re-entering the add state
    ''' if the list is empty. An existing group is re-read from its record by DisplayItem.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        'Handle a request to cancel this transaction and revert to previous data.

        If ItemChanged Or NewItem Then
            If NewItem Then
                NewItem = False
                ItemChanged = False
                SelectItem(0)
            Else
                DisplayItem()
            End If
        End If

    End Sub

    Private Sub MoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveUpButton.Click

        'Handle a request to move the selected item up in the order.

        If Not CheckSave() Then Exit Sub
        Dim L As OrderedListBox = ItemsList
        Dim I As Integer = L.SelectedIndex
        ' The first group cannot move up.
        If I <= 0 Then GoTo Abort
        MoveUpButton.Enabled = False
        L.Enabled = False
        ' After the move, the group sits at I - 1 and the group it passed sits at SelectedIndex +
        ' 1. Both are written back inside one BeginUpdate/EndUpdate block.
        L.MoveOrderedSelectedItemUp()
        Databases.Households.BeginUpdate()
        UpdateItem(L.SelectedItem)
        UpdateItem(L.Items.Item(L.SelectedIndex + 1))
        Databases.Households.EndUpdate()
        L.Enabled = True
        MoveUpButton.Enabled = True
        ReorderedItems = True
Abort:
        L = Nothing

    End Sub

    Private Sub MoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveDownButton.Click

        'Handle a request to move the selected item down in the order.

        If Not CheckSave() Then Exit Sub
        Dim L As OrderedListBox = ItemsList
        Dim I As Integer = L.SelectedIndex
        If I < 0 Then GoTo Abort
        ' With 5 groups, I = 4 is the last one and aborts.
        If I >= (L.Items.Count - 1) Then GoTo Abort
        MoveDownButton.Enabled = False
        L.Enabled = False
        L.MoveOrderedSelectedItemDown()
        Databases.Households.BeginUpdate()
        UpdateItem(L.SelectedItem)
        ' The group it passed now sits just above the selection.
        UpdateItem(L.Items.Item(L.SelectedIndex - 1))
        Databases.Households.EndUpdate()
        L.Enabled = True
        MoveDownButton.Enabled = True
        ReorderedItems = True
Abort:
        L = Nothing

    End Sub

    Private Sub AddButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddButton.Click

        'Handle a request to add a item to the list.

        If Not CheckSave() Then Exit Sub
        NewItem = True

        With ItemsList
            ' Clearing the selection with the list disabled keeps the selection handler from
            ' running.
            .Enabled = False
            .ClearSelected()
            .Enabled = True
        End With

        AddItem()
        ItemName.Clear()
        RemoveButton.Enabled = False
        MoveUpButton.Enabled = False
        MoveDownButton.Enabled = False
        ' Clears the flag set by AddItem and ItemName.Clear, so the blank form is not counted as
        ' an edit.
        ItemChanged = False
        ' Focus goes to the name field because a blank name blocks saving.
        ItemName.Select()

    End Sub

    Private Sub Remove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveButton.Click

        'Handle a request to remove the current item.

        If Not CheckSave() Then Exit Sub

        With ItemsList
            ' OrElse skips the prompt when nothing is selected. No is the default button.
            If (.SelectedIndex < 0) OrElse (MsgBox("Remove?",
                                                   YesNo Or Question Or DefaultButton2,
                                                   .SelectedItem.ToString()) <> Microsoft.VisualBasic.MsgBoxResult.Yes) Then Exit Sub
            StatusBarManager.Updating()
            RemoveItem(.SelectedItem)
            ReorderedItems = True
            ' -1 keeps the current category filter, and the first remaining group is then
            ' selected.
            LoadItems(-1)
            StatusBarManager.Clear()
            SelectItem(0)
        End With

    End Sub

    Private Sub ArchivesButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ArchivesButton.Click

        'Handle a request to see inactive items.

        If Not CheckSave() Then Exit Sub

        ' The action button reads "Restore" or "View" depending on CanRestore. Using disposes the
        ' dialog on every exit path, including the early Exit Sub calls.
        Using LL As New FormLookup("Archived " + WinTabPages.SelectedTab.Text,
                                   LookupRecordTypes.OTHER,
                                   IIf(CanRestore, "Restore", "View"),
                                   True)
            With LL
                With .LookupList
                    .BeginUpdate()
                    For Each Item As Object In MyItems()
                        ' Item is typed Object, so IsActive is resolved at run time.
                        If Not Item.IsActive Then
                            .Items.Add(Item)
                        End If
                    Next
                    .EndUpdate()
                    .Refresh()
                    If .Items.Count = 0 Then
                        MsgBox(Prompt:="None found", Buttons:=OkOnly, Title:="Archived " + WinTabPages.SelectedTab.Text)
                        Exit Sub
                    End If
                End With
                ' Users without the edit right can look at archived groups but never restore them.
                If .ShowDialog() <> DialogResult.OK OrElse Not CanRestore Then Exit Sub
                If MsgBox("Restore?",
                          YesNo Or Question Or DefaultButton2,
                         .LookupList.SelectedItem.ToString()) <> Microsoft.VisualBasic.MsgBoxResult.Yes Then Exit Sub

                RestoreItem(.LookupList.SelectedItem)
                ReorderedItems = True
                ' The filter is set to "ALL" because the restored group has no category. The group
                ' is then selected by ID.
                LoadItems(0)
                SelectItem(DirectCast(.LookupList.SelectedItem, objBaseList).ID)
            End With
        End Using

    End Sub

    ''' <summary>
    ''' Any text change, including programmatic ones, marks the form dirty.
    ''' </summary>
    Private Sub ItemName_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemName.TextChanged
        FormChanged = True
    End Sub

    ''' <summary>
    ''' An index below the item count is selected directly, and a negative index leaves nothing
    ''' selected. Past the end, an empty list enters the add state when Add is allowed; otherwise
    ''' the selection stays cleared.
    ''' </summary>
    Private Sub SelectItem(ByVal index As Integer)

        With ItemsList
            .ClearSelected()
            If index < .Items.Count Then
                .SelectedIndex = index
            ElseIf .Items.Count = 0 AndAlso AddButton.Visible Then
                ' This will put the list in the Add state
                AddButton_Click(Nothing, Nothing)
            End If
        End With

    End Sub

    ''' <summary>
    ''' The last matching ID wins. If none matches, index 0 (the first group) is selected. The
    ''' comparison ignores case.
    ''' </summary>
    Private Sub SelectItem(ByVal ID As String)

        'Select the item with the given ID.

        Dim Index As Integer = 0

        With ItemsList.Items
            For n As Integer = 0 To .Count - 1
                If ID = DirectCast(.Item(n), objBaseList).ID Then
                    Index = n
                End If
            Next
        End With

        SelectItem(Index)

    End Sub

    ''' <summary>
    ''' Asks only users who can save, and only when the form changed. A Yes returns SaveItem's
    ''' result; a No reverts through Cancel_Button_Click and returns True. False therefore means a
    ''' requested save failed, and callers treat it as "stay here".
    ''' </summary>
    Public Function CheckSave() As Boolean

        'Perform auto-save or veryify save change.

        CheckSave = True
        Dim UndoChanges As Boolean = False

        If SaveButton.Visible Then
            CheckAutoSave()
            If ItemChanged Then
                If AskToSaveChanges(WinTabPages.SelectedTab.Text) Then
                    CheckSave = SaveItem()
                Else
                    UndoChanges = True
                End If
            End If
        End If
        If UndoChanges Then
            Cancel_Button_Click(Nothing, Nothing)
        End If

        Return CheckSave

    End Function

    ''' <summary>
    ''' Takes the largest Order among all groups, inactive ones included, and adds one. For example,
    ''' orders 1, 4 and 2 give 5, and an empty collection gives 1.
    ''' </summary>
    Private Function NextOrder() As Integer

        'Return the next order value.

        Dim N As Integer = 0
        Dim Item As objBaseList
        For Each Item In MyItems()
            N = max(N, Item.Order)
        Next
        Return N + 1

    End Function

    Private Sub WinTabPages_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles WinTabPages.Click

        'Handle a tab page change.

        Dim index As Integer

        With WinTabPages

            ' Get the index of the tab that was selected
            index = .SelectedIndex

            ' If you have unsaved changes, dont actually
            ' change the index until we ask the user and save it
            If ItemChanged Then
                .SelectedIndex = lastpage
            End If

            ' Check saveproblems and validity of form
            If Not CheckSave() Then Exit Sub

            ' Now move on or clean up as required.
            .SelectedIndex = index
            lastpage = index

            ' Entering the groups tab reloads the categories. LoadCategories sets the filter to
            ' index 0, which, with the filter enabled, runs its handler to load the groups and
            ' select the first.
            If (.SelectedTab.Equals(ItemsPage)) Then
                LoadCategories()
            End If

        End With

    End Sub

    Private Sub EditCategoryList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditCategoryList.Click
        ' After the categories are edited, both category lists are rebuilt so they reflect the
        ' changes.
        If CheckSave() Then
            EditMyCategories()
            LoadCategories()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same guard-and-revert pattern as ItemsList_SelectedIndexChanged, applied to the
    ''' category filter.
    ''' </summary>
    Private Sub SelectCategoryList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectCategoryList.SelectedIndexChanged
        ' Handle a change in selected Category.

        Dim index As Integer

        With SelectCategoryList

            If Not .Enabled Then Exit Sub
            .Enabled = False

            ' Get currently selected category index
            index = .SelectedIndex

            ' If we have edited the current item,
            ' return to original indexes and get save
            ' confirmation before proceeding.
            If ItemChanged Then
                .SelectedIndex = lastcategoryindex
            End If

            ' If required selection information has not been input
            ' retain current selections. Otherwise normalize combo
            ' boxes

            If CheckSave() Then
                .SelectedIndex = index
                lastcategoryindex = index
                RemoveButton.Enabled = .SelectedIndex >= 0
                If .SelectedIndex >= 0 Then
                    ' The default argument keeps the filter index just set, then the first listed
                    ' group is selected.
                    LoadItems()
                    SelectItem(0)
                End If
                .Enabled = True
            Else
                .Enabled = True
            End If

        End With

    End Sub

    ''' <summary>
    ''' Only user changes count, because DisplayItem disables the list while it sets the selection.
    ''' </summary>
    Private Sub CategoriesList_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CategoriesList.SelectedIndexChanged
        If CategoriesList.Enabled Then
            FormChanged = True
            ItemCategoryChanged()
        End If
    End Sub

    ''' <summary>
    ''' Both lists are built from one collection in one order, so their indexes line up for
    ''' SaveItem. The filter's index 0 is the plain string "ALL", which is why callers test for
    ''' index &gt; 0 before casting.
    ''' </summary>
    Private Sub LoadCategories()

        ' Fill the category lists.

        StatusBarManager.Retrieving()

        ' Reload the categories
        Dim Categories As Collection = MyCategories()

        With CategoriesList.Items
            .Clear()
            .Add(New objCategory("", "(none)"))
            For Each Category As objCategory In Categories
                .Add(Category)
            Next
        End With

        With SelectCategoryList

            With .Items
                .Clear()
                .Add("ALL")

                For Each Category As objBaseList In Categories
                    .Add(Category)
                Next
            End With

            ' Setting index 0 runs SelectCategoryList_SelectedIndexChanged if the filter is
            ' enabled.
            .SelectedIndex = 0

        End With

        StatusBarManager.Clear()

    End Sub

    ''' <summary>
    ''' A SelectCategory of 0 or more sets the filter first; -1 keeps the current one. Only active
    ''' groups are listed.
    ''' </summary>
    Private Sub LoadItems(Optional ByVal SelectCategory As Integer = -1)

        ' Fill item list.

        StatusBarManager.Retrieving()

        ' Reset list order
        If ReorderedItems Then
            ' Indexes are reset before listing, so the display follows the current order.
            ResetItems()
            ReorderedItems = False
        End If

        ' Optionally set all Category selection
        If SelectCategory >= 0 Then
            With SelectCategoryList
                ' The filter is disabled so this change does not run its handler, which would load
                ' the list again.
                .Enabled = False
                .SelectedIndex = SelectCategory
                .Enabled = True
            End With
        End If

        ' Filter the active items on the selected category.

        Dim All As Boolean = SelectCategoryList.SelectedIndex = 0
        Dim Category As String = ""
        If Not All Then Category = DirectCast(SelectCategoryList.SelectedItem, objBaseList).ID

        ' Put the collection in the displayed order
        With ItemsList
            .Enabled = False
            .Items.Clear()
            .BeginUpdate()
            With .Items
                ' Display order follows the order of MyItems. Inactive groups are never listed.
                For Each Item As objBaseGroup In MyItems()
                    If Item.IsActive Then
                        If All OrElse (Item.CategoryID = Category) Then .Add(Item)
                    End If
                Next
            End With
            .EndUpdate()
            .Refresh()
            .Enabled = True
            .Select()
        End With

        StatusBarManager.Clear()

    End Sub

    ''' <summary>
    ''' Edit switches the members list to single selection and shows the remove buttons. Done
    ''' redisplays the group, which leaves edit mode through EditNames1_Reset.
    ''' </summary>
    Private Sub EditNames1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditNames1.Click
        Select Case EditNames1.Text
            Case "Edit"
                If Not CheckSave() Then Exit Sub
                EditNames1.Text = "Done"
                Names1List.SelectionMode = SelectionMode.One
                RemoveName1Button.Visible = True
                RemoveAllNames1Button.Visible = True
            Case "Done"
                DisplayItem()
        End Select
    End Sub
    ''' <summary>
    ''' The Edit button shows only when it is enabled (the edit right) and the list has entries. The
    ''' list's selection mode goes back to the one kept in Tag.
    ''' </summary>
    Private Sub EditNames1_Reset()
        With EditNames1
            .Text = "Edit"
            .Visible = (.Enabled AndAlso (Names1List.Items.Count > 0))
        End With
        With Names1List
            .ClearSelected()
            .SelectionMode = CType(.Tag, SelectionMode)
        End With
        With RemoveName1Button
            .Visible = False
        End With
        With RemoveAllNames1Button
            .Visible = False
        End With
    End Sub
    ''' <summary>
    ''' Asks twice. A Yes to "Save history?" calls Remove on the person's assignment, a No calls
    ''' Delete, and both pass the current time. The assignment is looked up by the selected group's
    ''' ID. DisplayItem always runs at the end, which leaves edit mode even if the removal was
    ''' declined.
    ''' </summary>
    Private Sub RemoveName1Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveName1Button.Click
        If Names1List.SelectedIndex < 0 Then Exit Sub
        With DirectCast(Names1List.SelectedItem, objIndividual)
            If (MsgBox("Remove?", YesNo, .Name) = Microsoft.VisualBasic.MsgBoxResult.Yes) Then
                Dim Save As Boolean = (MsgBox("Save history?", YesNo, .Name) = Microsoft.VisualBasic.MsgBoxResult.Yes)

                StatusBarManager.Updating()
                Dim GroupID As String = DirectCast(ItemsList.SelectedItem, objBaseGroup).ID
                Dim EndDate As Date = MyAssignmentEndDate(DirectCast(ItemsList.SelectedItem, objBaseGroup))
                With DirectCast(MyName1Assignments(DirectCast(Names1List.SelectedItem, objIndividual)).Item(GroupID), objAssignment)
                    If Save Then
                        .Remove(EndDate)
                    Else
                        .Delete(EndDate)
                    End If
                End With
                StatusBarManager.Clear()
            End If
        End With
        DisplayItem()
    End Sub
    ''' <summary>
    ''' One history answer applies to every listed member. A No to the first prompt jumps to Done
    ''' and still redisplays the group.
    ''' </summary>
    Private Sub RemoveAllNames1Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveAllNames1Button.Click

        If MsgBox("Remove all?", YesNo, Names1Label.Text) <> Microsoft.VisualBasic.MsgBoxResult.Yes Then GoTo Done
        Dim Save As Boolean = (MsgBox("Save history?", YesNo, Names1Label.Text) = Microsoft.VisualBasic.MsgBoxResult.Yes)

        StatusBarManager.Updating()

        Dim GroupID As String = DirectCast(ItemsList.SelectedItem, objBaseGroup).ID
        Dim EndDate As Date = MyAssignmentEndDate(DirectCast(ItemsList.SelectedItem, objBaseGroup))
        ' Walks the displayed items, which are not changed here. DisplayItem rebuilds the list
        ' afterwards.
        For Each Person As objIndividual In Names1List.Items
            With DirectCast(MyName1Assignments(Person).Item(GroupID), objAssignment)
                If Save Then
                    .Remove(EndDate)
                Else
                    .Delete(EndDate)
                End If
            End With
        Next

        StatusBarManager.Clear()

Done:
        DisplayItem()
    End Sub
    ''' <summary>
    ''' Same toggle as EditNames1_Click, applied to the leaders list.
    ''' </summary>
    Private Sub EditNames2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditNames2.Click
        Select Case EditNames2.Text
            Case "Edit"
                If Not CheckSave() Then Exit Sub
                EditNames2.Text = "Done"
                Names2List.SelectionMode = SelectionMode.One
                RemoveName2Button.Visible = True
                RemoveAllNames2Button.Visible = True
            Case "Done"
                DisplayItem()
        End Select
    End Sub
    ''' <summary>
    ''' Same reset as EditNames1_Reset, applied to the leaders list.
    ''' </summary>
    Private Sub EditNames2_Reset()
        With EditNames2
            .Text = "Edit"
            .Visible = (.Enabled AndAlso (Names2List.Items.Count > 0))
        End With
        With Names2List
            .ClearSelected()
            .SelectionMode = CType(.Tag, SelectionMode)
        End With
        With RemoveName2Button
            .Visible = False
        End With
        With RemoveAllNames2Button
            .Visible = False
        End With
    End Sub
    ''' <summary>
    ''' Same two-prompt removal as RemoveName1Button_Click, applied to the person's leadership
    ''' assignment.
    ''' </summary>
    Private Sub RemoveName2Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveName2Button.Click
        If Names2List.SelectedIndex < 0 Then Exit Sub
        With DirectCast(Names2List.SelectedItem, objIndividual)
            If (MsgBox("Remove?", YesNo, .Name) = Microsoft.VisualBasic.MsgBoxResult.Yes) Then
                Dim Save As Boolean = (MsgBox("Save history?", YesNo, .Name) = Microsoft.VisualBasic.MsgBoxResult.Yes)

                StatusBarManager.Updating()
                Dim GroupID As String = DirectCast(ItemsList.SelectedItem, objBaseGroup).ID
                Dim EndDate As Date = MyAssignmentEndDate(DirectCast(ItemsList.SelectedItem, objBaseGroup))
                With DirectCast(MyName2Assignments(DirectCast(Names2List.SelectedItem, objIndividual)).Item(GroupID), objAssignment)
                    If Save Then
                        .Remove(EndDate)
                    Else
                        .Delete(EndDate)
                    End If
                End With
                StatusBarManager.Clear()
            End If
        End With
        DisplayItem()
    End Sub
    ''' <summary>
    ''' Removes every listed leader with one shared history answer. Declining jumps to Done and
    ''' still redisplays the group.
    ''' </summary>
    Private Sub RemoveAllNames2Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveAllNames2Button.Click
        If MsgBox("Remove all?", YesNo, Names2Label.Text) <> Microsoft.VisualBasic.MsgBoxResult.Yes Then GoTo Done
        Dim Save As Boolean = (MsgBox("Save history?", YesNo, Names2Label.Text) = Microsoft.VisualBasic.MsgBoxResult.Yes)

        StatusBarManager.Updating()

        Dim GroupID As String = DirectCast(ItemsList.SelectedItem, objBaseGroup).ID
        Dim EndDate As Date = MyAssignmentEndDate(DirectCast(ItemsList.SelectedItem, objBaseGroup))
        For Each Person As objIndividual In Names2List.Items
            With DirectCast(MyName2Assignments(Person).Item(GroupID), objAssignment)
                If Save Then
                    .Remove(EndDate)
                Else
                    .Delete(EndDate)
                End If
            End With
        Next

        StatusBarManager.Clear()

Done:
        DisplayItem()
    End Sub
End Class
