' Windows Forms window for maintaining volunteering items, grouped into categories, and for
' showing the congregants assigned to each item as volunteers or as leaders. LoadCategories fills
' the category combos, and LoadItems fills ItemsList with active items, filtered by the chosen
' category. Selecting an item runs DisplayItem, which scans every household to build both name
' lists. Each selection, tab or command handler first calls CheckSave, so unsaved name or category
' edits, tracked in FormChanged, are saved or discarded first. Disabling a list control marks a
' programmatic change, so its handler ignores the events that change raises. Option Compare Text
' makes every string comparison here case-insensitive, including ID matches and button captions.
Option Compare Text

Public Class WindowVolunteering
    ''' <summary>
    ''' Last accepted tab, category and item indexes; the change handlers restore these while
    ''' CheckSave prompts, so the old record stays on screen.
    ''' </summary>
    Private lastpage As Integer = 0
    Private lastcategoryindex As Integer = -1
    Private lastitemindex As Integer = -1
    ''' <summary>
    ''' Set by edits to the item name or category combo and cleared after a save, display or
    ''' new-item setup; CheckSave prompts only while it is True.
    ''' </summary>
    Private FormChanged As Boolean = False
    ''' <summary>
    ''' Marks that item order or membership changed since ResetItems last ran; LoadItems and
    ''' FormClosing call ResetItems once and clear the flag.
    ''' </summary>
    Private ReorderedItems As Boolean = False
    ''' <summary>
    ''' True between AddButton_Click and the next save or cancel; tells SaveItem to create a record
    ''' instead of updating the selected one.
    ''' </summary>
    Private NewItem As Boolean = False
    ''' <summary>
    ''' Set only for users with group/volunteering edit rights; decides whether the archive dialog
    ''' offers Restore or only View.
    ''' </summary>
    Private CanRestore As Boolean = False


    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Text = "Volunteering"
        ' The admin tab is dropped from the tab control, so this window never shows it.
        Me.WinTabPages.TabPages.Remove(Me.AdminPage)

        If Database_MANAGER.UserAccess(UserAccessTypes.EDIT_MEMBERSHIP) Then
            With Me.AdminList.Items
            End With
        End If
        ' Users without edit rights get a read-only window: every editing control is hidden or
        ' disabled. A hidden SaveButton also makes CheckSave skip all prompting.
        If Database_MANAGER.UserAccess(UserAccessTypes.EDIT_GROUPS_VOLUNTEERING) Then
            CanRestore = True
        Else
            Me.SaveButton.Visible = False
            Me.AddButton.Visible = False
            Me.MoveUpButton.Visible = False
            Me.MoveDownButton.Visible = False
            Me.RemoveButton.Visible = False
            Me.EditNames1.Enabled = False
            Me.EditNames2.Enabled = False
            Me.EditCategoryList.Visible = False
            Me.ItemName.Enabled = False
            Me.CategoriesList.Enabled = False
            CanRestore = False

        End If
        ' The Tag keeps each name list's normal selection mode. EditNames1_Reset and
        ' EditNames2_Reset restore it after edit mode switches the list to single selection.
        Me.Names1List.Tag = SelectionMode.None
        Me.Names2List.Tag = SelectionMode.None
        Me.EditNames1_Reset()
        Me.EditNames2_Reset()
        Me.RemoveButton.Enabled = False
        ' Starts the form with no pending edit, so the first CheckSave does not prompt.
        Me.FormChanged = False

        With Me.ReportsList1.Items
            ' A bold, non-action header row heads the first report column.
            With .Add("LISTS")
                .Font = New Font(.Font, FontStyle.Bold)
            End With

            .Add("Congregant Volunteering", Nothing, AddressOf Lists.Create)
            .Add("Congregant Volunteering Leaders", Nothing, AddressOf Lists.Create)


        End With


        With Me.ReportsList2
            ' Each further report list sits 25 pixels right of the one before it.
            .Left = Me.ReportsList1.Left + Me.ReportsList1.Width + 25
            With .Items

            End With
        End With


        With Me.ReportsList3
            .Left = Me.ReportsList2.Left + Me.ReportsList2.Width + 25
            With .Items

            End With
        End With
    End Sub

    'ITEM-SPECIFIC DISPLAY AND INPUT CODE
    '---------------------------------------------------------------------

    Private Sub DisplayItem()
        Dim Item As objBaseGroup
        Dim Act As objCategory
        Dim Volunteers1 As List(Of objIndividual)
        Dim AllVolunteers1() As objIndividual
        Dim Volunteers2 As List(Of objIndividual)
        Dim AllVolunteers2() As objIndividual
        Dim Hh As objHousehold
        Dim Iv As objIndividual

        StatusBarManager.Retrieving()

        If Me.SelectCategoryList.SelectedIndex > 0 Then     'selectedindex = 0 means "all items"
            ' MyCategories is keyed by ID. If the filter category is no longer there, the category
            ' lists are reloaded first.
            If Me.MyCategories.Contains(DirectCast(Me.SelectCategoryList.SelectedItem, objBaseList).ID) = False Then
                Me.LoadCategories()
            End If
        End If

        ' The same key check for the selected item; LoadItems rebuilds the list from the current
        ' collection.
        If Me.MyItems.Contains(DirectCast(ItemsList.SelectedItem, objBaseGroup).ID) = False Then
            'Selected item has probably been deleted by another user
            Me.LoadItems()
        End If

        'Display item properties
        Item = DirectCast(ItemsList.SelectedItem, objBaseGroup)
        Me.ItemName.Text = Item.Name

        'Set combo to item category; no category selection allowed
        With Me.CategoriesList
            ' Disabling the combo makes CategoriesList_Changed ignore the selection made here, so
            ' showing a record never marks it as changed.
            .Enabled = False
            ' Entry 0 is the "(none)" category with an empty ID, so an item whose CategoryID is
            ' empty selects it.
            For Each Act In .Items
                If Act.ID = Item.CategoryID Then
                    .SelectedItem = Act
                    Exit For
                End If
            Next Act
            ' The combo is re-enabled only for users who can edit (SaveButton visible).
            .Enabled = Me.SaveButton.Visible
        End With

        Volunteers1 = New List(Of objIndividual)
        With Me.Names1List
            .Items.Clear()      'clears selection as well
            .BeginUpdate()
            ' Full scan: each congregant of each household is tested for a volunteering assignment
            ' keyed by this item's ID. Cost grows with the number of congregants.
            For Each Hh In Databases.Households.Records
                For Each Iv In Hh.Congregants
                    If Databases.Households.Volunteering(Iv).Contains(Item.ID) Then
                        Volunteers1.Add(Iv)
                    End If
                Next Iv
            Next Hh
            ' Sorted by objIndividual's own comparison before display.
            Volunteers1.Sort()

            ' With no volunteers, Count - 1 is -1, so ReDim makes an empty array and AddRange adds
            ' nothing.
            ReDim AllVolunteers1(Volunteers1.Count - 1)
            Volunteers1.CopyTo(AllVolunteers1)
            .Items.AddRange(AllVolunteers1)
            .EndUpdate()
            .Refresh()
        End With
        Volunteers1.Clear()

        Volunteers2 = New List(Of objIndividual)
        With Me.Names2List
            .Items.Clear()      'clears selection as well
            .BeginUpdate()
            For Each Hh In Databases.Households.Records
                For Each Iv In Hh.Congregants
                    ' The same scan as above, against each person's leader assignments instead.
                    If Databases.Households.VolunteeringLead(Iv).Contains(Item.ID) Then
                        Volunteers2.Add(Iv)
                    End If
                Next Iv
            Next Hh
            Volunteers2.Sort()

            ReDim AllVolunteers2(Volunteers2.Count - 1)
            Volunteers2.CopyTo(AllVolunteers2)
            .Items.AddRange(AllVolunteers2)
            .EndUpdate()
            .Refresh()
        End With

        Volunteers2.Clear()

        Me.EditNames1_Reset()
        Me.EditNames2_Reset()

        ' A stored item is now shown, so the move and remove buttons that AddButton_Click disabled
        ' are available again.
        Me.MoveUpButton.Enabled = True
        Me.MoveDownButton.Enabled = True
        Me.RemoveButton.Enabled = True

        ' Displaying a stored record ends any new-item entry and drops unsaved edits.
        Me.NewItem = False
        Me.FormChanged = False

        StatusBarManager.Clear()
    End Sub

    ''' <summary>
    ''' Returns False only when there are pending edits and the name is blank; with nothing changed
    ''' it returns True without writing. Callers treat False as a reason not to leave the current
    ''' record.
    ''' </summary>
    Public Function SaveItem() As Boolean
        Dim Item As objBaseGroup

        SaveItem = False

        If Me.FormChanged Then
            If Not ValidateInput.IsNotBlank(Me.ItemName) Then
                Exit Function
            End If
            Me.ItemsList.Enabled = False
            StatusBarManager.Updating()

            Item = Nothing
            ' A new record goes at the end: NextOrder gives one more than the highest existing
            ' Order. ReorderedItems is set so the next LoadItems calls ResetItems.
            If NewItem Then
                Item = Databases.Households.NewVolunteering
                Item.Order = Me.NextOrder
                Me.NewItem = False
                Me.ReorderedItems = True
            Else
                Item = Me.ItemsList.SelectedItem
            End If

            With Item
                .Name = Me.ItemName.Text
                ' Entry 0 of CategoriesList is "(none)", so index 0 stores an empty CategoryID.
                If Me.CategoriesList.SelectedIndex > 0 Then     'index=0 means "no categories defined"
                    .CategoryID = DirectCast(Me.CategoriesList.SelectedItem, objCategory).ID
                Else
                    .CategoryID = ""
                End If
                .Update()
            End With

            Me.FormChanged = False

            StatusBarManager.Clear()
            Me.ItemsList.Enabled = True
            If Me.SelectCategoryList.SelectedIndex > 0 Then 'selectedindex = 0 means "all items"
                ' Both combos are built from the same category collection in the same order, so
                ' index k > 0 names the same category in each. Index 0 ("(none)") maps to "ALL".
                Me.LoadItems(Me.CategoriesList.SelectedIndex)      'this also finds and selects the item
            Else
                Me.LoadItems()      'this also finds and selects the item
            End If
            ' Selecting by ID re-selects the saved item. The SelectedIndexChanged handler then
            ' shows it again.
            Me.SelectItem(Item.ID)
        End If
        SaveItem = True
    End Function

    Private Property ItemChanged() As Boolean
        Get
            Return Me.FormChanged
        End Get
        Set(ByVal value As Boolean)
            Me.FormChanged = value
        End Set
    End Property
    ''' <summary>
    ''' Thin adapters over Databases.Households. The rest of the form reads and writes volunteering
    ''' data only through these.
    ''' </summary>
    Private Function MyItems() As Collection
        Return Databases.Households.Volunteering()
    End Function
    Private Function MyCategories() As Collection
        Return Databases.Households.VolunteeringCategories()
    End Function
    ''' <summary>
    ''' Returns the person's volunteering assignments, keyed by item ID; the remove handlers index
    ''' it with the selected item's ID.
    ''' </summary>
    Private Function MyName1Assignments(ByVal Person As objIndividual) As Collection
        Return Databases.Households.Volunteering(Person)
    End Function
    Private Function MyName2Assignments(ByVal Person As objIndividual) As Collection
        Return Databases.Households.VolunteeringLead(Person)
    End Function
    ''' <summary>
    ''' The end date is always the current time; the Group argument is not used.
    ''' </summary>
    Private Function MyAssignmentEndDate(ByVal Group As objBaseGroup) As Date
        Return Now()
    End Function
    Private Sub EditMyCategories()
        Call DataMaintenance.Membership("Edit Volunteering Categories List", False)
    End Sub
    Private Sub ResetItems()
        Databases.Households.ResetVolunteering()
    End Sub
    Private Sub CheckAutoSave()
    End Sub

    Private Sub ItemCategoryChanged()
        'If you want to do anything in this class when the Item Category changes, do it here.
    End Sub
    Private Sub UpdateItem(ByVal Item As Object)
        DirectCast(Item, objBaseGroup).Update()
    End Sub
    Private Sub AddItem()
        'If there were special things to do to a item when added, they should be done here.
        Me.CategoriesList.SelectedIndex = 0      'sets category = (none)
        Me.Names1List.Items.Clear()
        Me.Names2List.Items.Clear()
    End Sub
    Private Sub RemoveItem(ByVal Item As Object)
        Databases.Households.RemoveVolunteering(Item)
    End Sub
    ''' <summary>
    ''' Restoring makes the record active again, places it last and clears its category. The item
    ''' then appears only under "ALL" until it is given a category.
    ''' </summary>
    Private Sub RestoreItem(ByVal Item As Object)
        With DirectCast(Item, objBaseGroup)
            .IsActive = True
            .Order = Me.NextOrder
            .CategoryID = ""
            .Update()
        End With
    End Sub


    Private Sub Form_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' While the form is visible, closing is cancelled when CheckSave returns False, such as a
        ' save refused for a blank name.
        If Me.Visible Then
            e.Cancel = Not Me.CheckSave()
        End If
        ' A close that goes ahead still calls ResetItems if items were reordered.
        If (Not e.Cancel) And Me.ReorderedItems Then
            Me.ResetItems()
            Me.ReorderedItems = False
        End If
    End Sub

    Private Sub PrintScreenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintScreenButton.Click
        If Me.CheckSave Then        'preserve record integrity
            Print.PrintScreen(Me)
        End If
    End Sub

    Private Sub ItemsList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemsList.SelectedIndexChanged
        Dim newindex As Integer
        With Me.ItemsList
            ' A disabled list means the selection is being set by code, including this handler's
            ' own changes, so the event is ignored. This stops recursion.
            If Not .Enabled Then
                Exit Sub
            End If
            .Enabled = False
            newindex = .SelectedIndex
            ' With unsaved edits, the list first goes back to the old row, so the save prompt
            ' appears with the edited record still selected.
            If Me.ItemChanged Then
                .SelectedIndex = Me.lastitemindex      'backs out of new selection
            End If
            ' If CheckSave fails, the old selection stays. On success, the new row is applied and
            ' shown. Example: editing row 2 and clicking row 5 goes back to 2, prompts, then moves
            ' to 5.
            If Me.CheckSave Then      'ask to save change; exit if cancelled
                .SelectedIndex = newindex      'allows new selection
                Me.lastitemindex = newindex
                Me.RemoveButton.Enabled = (.SelectedIndex >= 0)
                .Enabled = True            'so if Display() crashes, the app won't be permanently disabled
                If .SelectedIndex >= 0 Then
                    Me.DisplayItem()      'display new selection
                    .Select()
                End If
            Else
                .Enabled = True
            End If
        End With
    End Sub

    Private Sub SaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click
        Me.SaveItem()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' A new record is dropped by selecting row 0; with an empty list and edit rights,
        ' SelectItem starts a new add. An edited stored record is reloaded by DisplayItem, which
        ' discards the edits.
        If Me.ItemChanged Or Me.NewItem Then
            If Me.NewItem Then
                Me.NewItem = False
                Me.ItemChanged = False
                Me.SelectItem(0)
            Else
                Me.DisplayItem()
            End If
        End If
    End Sub

    Private Sub MoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveUpButton.Click
        If Me.CheckSave Then      'ask to save change; leave up button disabled if not CheckSave (but still allow down)
            With Me.ItemsList
                ' Row 0 cannot move up. The list is disabled during the move so the selection
                ' change it raises does not run DisplayItem.
                If .SelectedIndex > 0 Then
                    Me.MoveUpButton.Enabled = False
                    .Enabled = False
                    .MoveOrderedSelectedItemUp()
                    ' After the move, the item it passed is at SelectedIndex + 1. Both records are
                    ' written inside one Begin/EndUpdate pair so their new orders are stored
                    ' together.
                    Call Databases.Households.BeginUpdate()
                    Me.UpdateItem(.SelectedItem)
                    Me.UpdateItem(.Items(.SelectedIndex + 1))
                    Call Databases.Households.EndUpdate()
                    .Enabled = True
                    Me.MoveUpButton.Enabled = True          'enable these buttons AFTER lack of enable is checked for
                    Me.ReorderedItems = True
                End If
            End With
        End If
    End Sub

    Private Sub MoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveDownButton.Click
        If Me.CheckSave Then
            With Me.ItemsList
                ' Only a selected row above the last one can move down. The neighbour it passed
                ' ends up at SelectedIndex - 1.
                If (.SelectedIndex >= 0) And (.SelectedIndex < .Items.Count - 1) Then
                    Me.MoveDownButton.Enabled = False
                    .Enabled = False     'disable control to prevent recursion
                    .MoveOrderedSelectedItemDown()        'moves position and fires SelectedIndexChanged
                    Call Databases.Households.BeginUpdate()
                    Me.UpdateItem(.SelectedItem)
                    Me.UpdateItem(.Items(.SelectedIndex - 1))
                    Call Databases.Households.EndUpdate()
                    .Enabled = True      'enable control
                    Me.MoveDownButton.Enabled = True
                    ' Reordering marks the list so the next LoadItems or form close calls
                    ' ResetItems.
                    Me.ReorderedItems = True
                End If
            End With
        End If
    End Sub

    Private Sub AddButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddButton.Click
        If Me.CheckSave Then
            Me.NewItem = True
            With Me.ItemsList
                ' The selection is cleared with the list disabled, so its handler doesn't try to
                ' show a record for "no selection".
                .Enabled = False     'disable ItemsList control to prevent recursion
                .ClearSelected()        'clear selection on new record
                .Enabled = True      'enable control
            End With
            Me.AddItem()
            Me.ItemName.Clear()
            ' The new record has no row yet, so row-based commands are off until it is saved or
            ' cancelled.
            Me.RemoveButton.Enabled = False
            Me.MoveUpButton.Enabled = False
            Me.MoveDownButton.Enabled = False

            ' This clears the change flag set by AddItem and ItemName.Clear, so a blank new form
            ' does not prompt to save when the user leaves it.
            Me.ItemChanged = False
            Me.ItemName.Select()

        End If
    End Sub

    Private Sub Remove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveButton.Click
        If Me.CheckSave Then
            With Me.ItemsList
                If (.SelectedIndex >= 0) Then
                    ' DefaultButton2 makes No the default answer, and the item's text is the
                    ' dialog title.
                    If MsgBox("Remove?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, .SelectedItem.ToString) = MsgBoxResult.Yes Then
                        StatusBarManager.Updating()
                        Me.RemoveItem(.SelectedItem)
                        ' The list is rebuilt after removal, and the first row is selected.
                        ' SelectItem(0) starts a new add when no items remain and the user has
                        ' edit rights.
                        Me.ReorderedItems = True
                        Me.LoadItems()
                        StatusBarManager.Clear()
                        Me.SelectItem(0)
                    End If
                End If
            End With
        End If
    End Sub

    Private Sub ArchivesButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ArchivesButton.Click
        If Me.CheckSave Then
            ' Using disposes the lookup dialog on every path, including the early Exit Sub when no
            ' archived records exist.
            Using F As New FormLookup("Archived " & WinTabPages.SelectedTab.Text, LookupRecordTypes.OTHER, IIf(CanRestore, "Restore", "View"), True)
                With F
                    With .LookupList

                        .BeginUpdate()
                        Dim Record As Object
                        For Each Record In Me.MyItems
                            ' Archived records are the inactive ones in the full item collection;
                            ' LoadItems shows only active ones.
                            If Not Record.IsActive Then
                                .Items.Add(Record)
                            End If
                        Next Record
                        .EndUpdate()
                        .Refresh()
                        If .Items.Count = 0 Then
                            MsgBox("None found", , "Archived " & WinTabPages.SelectedTab.Text)
                            Exit Sub
                        End If
                    End With
                    If .ShowDialog = Windows.Forms.DialogResult.OK AndAlso CanRestore Then
                        If MsgBox("Restore?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, .LookupList.SelectedItem.ToString) = MsgBoxResult.Yes Then
                            Me.RestoreItem(.LookupList.SelectedItem)
                            Me.ReorderedItems = True
                            ' The restored item has no category, so the list is reloaded under
                            ' "ALL" (index 0) before it is selected by ID.
                            Me.LoadItems(0)
                            Me.SelectItem(DirectCast(.LookupList.SelectedItem, objBaseList).ID)
                        End If
                    End If
                End With
            End Using

        End If
    End Sub

    Private Sub ItemName_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemName.TextChanged
        Me.FormChanged = True
    End Sub


    ''' <summary>
    ''' An index past the end selects nothing unless the list is empty. In that case an editing user
    ''' is taken straight into adding a new item.
    ''' </summary>
    Private Sub SelectItem(ByVal index As Integer)
        With Me.ItemsList
            .ClearSelected()
            If index < .Items.Count Then
                .SelectedIndex = index
            ElseIf .Items.Count = 0 Then
                If Me.AddButton.Visible Then Me.AddButton_Click(Nothing, Nothing)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Linear search with no early exit, so the last row with a matching ID (case-insensitive)
    ''' wins. An ID not found falls back to row 0.
    ''' </summary>
    Private Sub SelectItem(ByVal ID As String)
        Dim newposition As Integer = 0
        With Me.ItemsList.Items
            For i As Integer = 0 To .Count - 1
                If ID = (DirectCast(.Item(i), objBaseList).ID) Then
                    newposition = i
                End If
            Next
        End With
        Me.SelectItem(newposition)
    End Sub

    ''' <summary>
    ''' Returns whether the caller may go on. Read-only users are never prompted. A Yes to the
    ''' prompt returns SaveItem's result. Any other answer discards the edits through
    ''' Cancel_Button_Click and still returns True.
    ''' </summary>
    Public Function CheckSave() As Boolean
        Dim doit As Boolean = True
        Dim docancel As Boolean = False
        If Me.SaveButton.Visible Then
            Me.CheckAutoSave()
            If Me.ItemChanged Then
                If Utilities.AskToSaveChanges(Me.WinTabPages.SelectedTab.Text) Then
                    doit = Me.SaveItem()
                Else
                    docancel = True
                End If
            End If
        End If
        If docancel Then
            Call Me.Cancel_Button_Click(Nothing, Nothing)
        End If
        Return doit
    End Function

    ''' <summary>
    ''' Scans all items, archived ones included. Example: orders 1, 2 and 5 give 6; an empty
    ''' collection gives 1.
    ''' </summary>
    Private Function NextOrder() As Integer
        Dim max As Integer = 0
        Dim rec As objBaseList
        Dim retval As Integer

        For Each rec In Me.MyItems
            max = Utilities.max(max, rec.Order)
        Next
        retval = max + 1

        Return retval
    End Function
    Private Sub WinTabPages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WinTabPages.Click
        Dim newtab As Integer
        With Me.WinTabPages
            newtab = .SelectedIndex
            ' Same back-out pattern as the item list: show the old tab during the prompt, then
            ' switch only if CheckSave succeeds.
            If Me.ItemChanged Then
                .SelectedIndex = Me.lastpage
            End If
            If Me.CheckSave Then
                .SelectedIndex = newtab
                Me.lastpage = newtab
                ' Entering the items tab reloads the categories.
                If .SelectedTab.Equals(Me.ItemsPage) Then
                    Me.LoadCategories()
                End If
            End If
        End With
    End Sub

    Private Sub EditCategoryList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditCategoryList.Click
        If Me.CheckSave Then
            ' After the categories list is edited elsewhere, both category combos are rebuilt.
            Me.EditMyCategories()
            Me.LoadCategories()
        End If
    End Sub

    Private Sub SelectCategoryList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectCategoryList.SelectedIndexChanged
        Dim newindex As Integer
        With Me.SelectCategoryList
            ' Disabled means LoadItems is setting the index itself, so the handler doesn't reload
            ' again.
            If Not .Enabled Then
                Exit Sub
            End If
            .Enabled = False
            newindex = .SelectedIndex
            If Me.ItemChanged Then
                .SelectedIndex = Me.lastcategoryindex      'backs out of new selection
            End If
            If Me.CheckSave Then      'ask to save change; exit if cancelled
                .SelectedIndex = newindex      'allows new selection
                Me.lastcategoryindex = newindex
                Me.RemoveButton.Enabled = (.SelectedIndex >= 0)
                ' A real category (or "ALL") reloads the filtered items and selects the first.
                ' SelectItem may start an add if the filter leaves the list empty.
                If .SelectedIndex >= 0 Then
                    Me.LoadItems()
                    Me.SelectItem(0)
                End If
                .Enabled = True            'so if something crashes, the app won't be permanently disabled
            Else
                .Enabled = True
            End If
        End With
    End Sub

    Private Sub CategoriesList_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CategoriesList.SelectedIndexChanged
        ' Only user-driven changes count as edits: DisplayItem and LoadItems change the combo's
        ' selection while it is disabled or not yet re-enabled.
        If Me.CategoriesList.Enabled Then   'DisplayItem() disables event handler to avoid recursion
            Me.FormChanged = True                   'Need to be sure it gets set AFTER SelectedIndexChanged event gets fired!
            Me.ItemCategoryChanged()
        End If
    End Sub

    ''' <summary>
    ''' Both combos are rebuilt from one category collection. CategoriesList gets a leading "(none)"
    ''' entry and SelectCategoryList a leading "ALL", so later rows line up by index.
    ''' </summary>
    Private Sub LoadCategories()
        StatusBarManager.Retrieving()

        Dim Categories As Collection = Me.MyCategories
        Dim Category As objCategory
        Dim BaseList As objBaseList

        'CategoriesList
        With Me.CategoriesList.Items
            .Clear()
            .Add(New objCategory("", "(none)"))
            For Each Category In Categories
                .Add(Category)
            Next
        End With

        'SelectCategoryList
        With Me.SelectCategoryList
            With .Items
                .Clear()
                .Add("ALL")
                For Each BaseList In Categories
                    .Add(BaseList)
                Next
            End With
            ' If the combo is enabled, this index change raises SelectedIndexChanged. Its handler
            ' then loads the items for "ALL" and selects the first row.
            .SelectedIndex = 0      'just move it - don't trigger reload
        End With

        StatusBarManager.Clear()
    End Sub
    ''' <summary>
    ''' SelectCategory &gt;= 0 also moves the filter combo to that index before loading. The default
    ''' -1 keeps the current filter.
    ''' </summary>
    Private Sub LoadItems(Optional ByVal SelectCategory As Integer = -1)
        Dim Item As objBaseGroup
        Dim allcategories As Boolean
        Dim Category As String

        StatusBarManager.Retrieving()

        If Me.ReorderedItems Then
            Me.ResetItems()
            Me.ReorderedItems = False
        End If

        If SelectCategory >= 0 Then
            With Me.SelectCategoryList
                ' The combo is disabled while its index is set, so its handler exits and does not
                ' call LoadItems again.
                .Enabled = False        'temporarily disable control to prevent recursion
                .SelectedIndex = SelectCategory
                .Enabled = True        'enable control
            End With
        End If

        ' Index 0 is "ALL". Any other index keeps only active items whose CategoryID equals that
        ' category's ID, compared without case.
        allcategories = (Me.SelectCategoryList.SelectedIndex = 0)
        Category = "" 'CategoryValue could be "" for selecteditem = AllCategories
        If Not allcategories Then Category = DirectCast(Me.SelectCategoryList.SelectedItem, objBaseList).ID

        With Me.ItemsList
            ' The list is disabled while it is cleared and refilled, so the selection events this
            ' raises do not call DisplayItem.
            .Enabled = False
            .Items.Clear()     'clears selection as well
            .BeginUpdate()
            With .Items
                For Each Item In Me.MyItems
                    If Item.IsActive Then
                        If allcategories Then
                            .Add(Item)
                        Else
                            If Item.CategoryID = Category Then
                                .Add(Item)
                            End If
                        End If
                    End If
                Next Item
            End With
            .EndUpdate()
            .Refresh()
            .Enabled = True
            .Select()
        End With
        StatusBarManager.Clear()
    End Sub
    Private Sub EditNames1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditNames1.Click
        ' The button's caption holds the mode: "Edit" allows single selection and shows the remove
        ' buttons, and "Done" calls DisplayItem, which rebuilds the list and ends edit mode
        ' through EditNames1_Reset.
        Select Case Me.EditNames1.Text
            Case "Edit"
                If Me.CheckSave Then
                    Me.EditNames1.Text = "Done"
                    Me.Names1List.SelectionMode = SelectionMode.One
                    Me.RemoveName1Button.Visible = True
                    Me.RemoveAllNames1Button.Visible = True
                End If
            Case "Done"
                Me.DisplayItem()
        End Select

    End Sub

    Private Sub EditNames1_Reset()
        With Me.EditNames1
            .Text = "Edit"
            ' The edit button appears only for users who can edit and only when there are names to
            ' edit.
            .Visible = (.Enabled AndAlso (Me.Names1List.Items.Count > 0))
        End With
        With Me.Names1List
            .ClearSelected()
            .SelectionMode = CType(.Tag, SelectionMode)
        End With
        Me.RemoveName1Button.Visible = False
        Me.RemoveAllNames1Button.Visible = False
    End Sub

    Private Sub RemoveName1Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveName1Button.Click
        Dim um As objIndividual
        Dim EndDate As Date
        Dim SaveHistory As Boolean
        Dim Volunteering As String

        With Me.Names1List
            ' With nothing selected, the click does nothing.
            If Not .SelectedIndex = -1 Then
                um = DirectCast(.SelectedItem, objIndividual)
                With um
                    If MsgBox("Remove?", MsgBoxStyle.YesNo, .Name) = MsgBoxResult.Yes Then
                        ' Yes calls the assignment's Remove with an end date, and No calls Delete.
                        ' Whichever is chosen, DisplayItem runs afterwards, rebuilding the list
                        ' and leaving edit mode.
                        SaveHistory = (MsgBox("Save history?", MsgBoxStyle.YesNo, .Name) = MsgBoxResult.Yes)
                        StatusBarManager.Updating()
                        Volunteering = DirectCast(Me.ItemsList.SelectedItem, objBaseGroup).ID
                        EndDate = MyAssignmentEndDate(Me.ItemsList.SelectedItem)
                        ' The person's assignment collection is indexed by the selected item's ID.
                        ' DisplayItem listed this person because that collection contained the ID.
                        With DirectCast(MyName1Assignments(um)(Volunteering), objAssignment)
                            If SaveHistory Then
                                .Remove(EndDate)
                            Else
                                .Delete(EndDate)
                            End If
                        End With
                        StatusBarManager.Clear()
                    End If
                End With
                Me.DisplayItem()
            End If
        End With
    End Sub

    Private Sub RemoveAllNames1Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveAllNames1Button.Click
        Dim Volunteering As String
        Dim EndDate As Date
        Dim SaveHistory As Boolean
        Dim VolunteerAssignments As objAssignment

        ' One answer to each prompt covers every listed volunteer. All assignments share the same
        ' end date, taken once before the loop.
        If MsgBox("Remove all?", MsgBoxStyle.YesNo, Me.Names1Label.Text) = MsgBoxResult.Yes Then
            SaveHistory = (MsgBox("Save history?", MsgBoxStyle.YesNo, Me.Names1Label.Text) = MsgBoxResult.Yes)
            StatusBarManager.Updating()
            Volunteering = DirectCast(Me.ItemsList.SelectedItem, objBaseGroup).ID
            EndDate = MyAssignmentEndDate(Me.ItemsList.SelectedItem)
            With Me.Names1List
                For Each um As objIndividual In .Items

                    VolunteerAssignments = DirectCast(MyName1Assignments(um)(Volunteering), objAssignment)
                    If SaveHistory Then
                        VolunteerAssignments.Remove(EndDate)
                    Else
                        VolunteerAssignments.Delete(EndDate)
                    End If
                Next
            End With

            StatusBarManager.Clear()

        End If
        ' DisplayItem runs even when the user declines, so the window always leaves edit mode.
        Me.DisplayItem()
    End Sub

    Private Sub EditNames2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditNames2.Click
        ' Mirrors EditNames1_Click for the leaders list.
        Select Case Me.EditNames2.Text
            Case "Edit"
                If Me.CheckSave Then
                    Me.EditNames2.Text = "Done"
                    Me.Names2List.SelectionMode = SelectionMode.One
                    Me.RemoveName2Button.Visible = True
                    Me.RemoveAllNames2Button.Visible = True
                End If
            Case "Done"
                Me.DisplayItem()
        End Select

    End Sub

    Private Sub EditNames2_Reset()
        With Me.EditNames2
            .Text = "Edit"
            ' Shown only for users who can edit and only while the leaders list has entries.
            .Visible = (.Enabled AndAlso (Me.Names2List.Items.Count > 0))
        End With
        With Me.Names2List
            .ClearSelected()
            .SelectionMode = CType(.Tag, SelectionMode)
        End With
        Me.RemoveName2Button.Visible = False
        Me.RemoveAllNames2Button.Visible = False
    End Sub

    Private Sub RemoveName2Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveName2Button.Click
        With Me.Names2List
            If Not .SelectedIndex = -1 Then     'removebutton.visible=false in this case; but don't trust programmer
                Dim um As objIndividual = DirectCast(.SelectedItem, objIndividual)
                With um
                    If MsgBox("Remove?", MsgBoxStyle.YesNo, .Name) = MsgBoxResult.Yes Then
                        Dim SaveHistory As Boolean = (MsgBox("Save history?", MsgBoxStyle.YesNo, .Name) = MsgBoxResult.Yes)
                        StatusBarManager.Updating()
                        Dim Group As String = DirectCast(Me.ItemsList.SelectedItem, objBaseGroup).ID
                        Dim f As Date = MyAssignmentEndDate(Me.ItemsList.SelectedItem)
                        ' Uses the leader assignments, looked up by the selected item's ID, and
                        ' records the current time as the end date.
                        With DirectCast(MyName2Assignments(um)(Group), objAssignment)
                            If SaveHistory Then
                                .Remove(f)
                            Else
                                .Delete(f)
                            End If
                        End With
                        StatusBarManager.Clear()
                    End If

                End With
                Me.DisplayItem()
            End If
        End With
    End Sub

    Private Sub RemoveAllNames2Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveAllNames2Button.Click
        Dim Volunteering As String
        Dim EndDate As Date
        Dim SaveHistory As Boolean
        Dim VolunteerAssignments As objAssignment

        ' Bulk counterpart of RemoveName2Button_Click: each listed leader's assignment for this
        ' item is removed or deleted with one shared end date.
        If MsgBox("Remove all?", MsgBoxStyle.YesNo, Me.Names2Label.Text) = MsgBoxResult.Yes Then
            SaveHistory = (MsgBox("Save history?", MsgBoxStyle.YesNo, Me.Names2Label.Text) = MsgBoxResult.Yes)
            StatusBarManager.Updating()
            Volunteering = DirectCast(Me.ItemsList.SelectedItem, objBaseGroup).ID
            EndDate = MyAssignmentEndDate(Me.ItemsList.SelectedItem)
            With Me.Names2List
                For Each um As objIndividual In .Items

                    VolunteerAssignments = DirectCast(MyName2Assignments(um)(Volunteering), objAssignment)
                    If SaveHistory Then
                        VolunteerAssignments.Remove(EndDate)
                    Else
                        VolunteerAssignments.Delete(EndDate)
                    End If
                Next
            End With

            StatusBarManager.Clear()

        End If
        ' Always rebuilds both name lists and returns the leaders list to its normal mode.
        Me.DisplayItem()

    End Sub
End Class
