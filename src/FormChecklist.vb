' Shows a checklist of names or activities for one person, so the user can tick which ones apply
' and save the result. Each constructor picks a mode and then calls _New. The bit-array and
' e-mail-list modes fill one list in the Shown handler and write ticks back into the object the
' caller passed in. The category mode builds two aligned lists from Databases.Households in
' SelectCategoryList_SelectedIndexChanged: member in CheckList1 and lead in CheckList2. Save
' writes that mode through UpdateAssignments. SaveButton.Enabled acts as the unsaved-changes flag,
' and Option Compare Text makes comparisons such as obj.CategoryID = CategoryID ignore case.
Option Compare Text
Imports ConstantContactBO
Public Class FormChecklist
    Private ThisPerson As objIndividual
    Private OriginalTitle As String
    ''' <summary>
    ''' The rows to list: name entries, contact lists or activity groups, depending on which
    ''' constructor was used.
    ''' </summary>
    Private NamesList As Collection
    Private IsEmailLists As Boolean = False
    ''' <summary>
    ''' One bit per name entry, read and written at position Index - 1 of each objNameEntry.
    ''' </summary>
    Private DataArray As BitArray
    ''' <summary>
    ''' In e-mail mode this is the caller's own collection of list Ids, cleared and refilled in
    ''' place by Save. In category mode it holds the current or history assignments keyed by group
    ''' ID, reloaded on every category change.
    ''' </summary>
    Private DataColl1 As Collection
    Private DataColl2 As Collection
    Private AssignmentType1 As AssignmentTypes
    Private AssignmentType2 As AssignmentTypes
    ''' <summary>
    ''' Set only by the category constructor; it restores CanEdit when leaving history view, because
    ''' history forces CanEdit to False.
    ''' </summary>
    Private OriginalCanEdit As Boolean = False
    Private CanEdit As Boolean = False
    Private ShowActiveOnly As Boolean = True
    Private ShowHistory As Boolean = False
    Private Const ShowHistoryText As String = "Show History"
    Private Const ShowCurrentText As String = "Show Current"

    ''' <summary>
    ''' Bit-array mode: the category picker, second list and history button are hidden, and
    ''' CheckList1 moves up into the picker's place and gets its own scrollbar.
    ''' </summary>
    Public Sub New(ByVal StartUpPosition As Point, ByVal Title As String, ByVal NamesList As Collection, ByVal Data As BitArray, ByVal Person As Object, ByVal CanEdit As Boolean)
        InitializeComponent()
        DataArray = Data
        SelectCategoryList.Visible = False
        CheckList1.Top = SelectCategoryList.Top
        CheckList1.ShowScrollbar = True
        CheckList2.Visible = False
        HistoryButton.Visible = False
        _New(StartUpPosition, Title, NamesList, Person, CanEdit)
    End Sub
    ''' <summary>
    ''' E-mail mode: Data holds contact list Ids, each stored with its Id as the key so Contains can
    ''' test membership.
    ''' </summary>
    Public Sub New(ByVal StartUpPosition As Point, ByVal Title As String, ByVal NamesList As Collection, ByVal Data As Collection, ByVal Person As Object, ByVal CanEdit As Boolean)
        InitializeComponent()
        IsEmailLists = True
        DataColl1 = Data
        SelectCategoryList.Visible = False
        CheckList1.Top = SelectCategoryList.Top
        CheckList1.ShowScrollbar = True
        CheckList2.Visible = False
        HistoryButton.Visible = False
        _New(StartUpPosition, Title, NamesList, Person, CanEdit)
    End Sub
    ''' <summary>
    ''' Category mode: two lists share one scrollbar on CheckList2, and AssignmentType2 is the lead
    ''' role paired with AssignmentType1.
    ''' </summary>
    Public Sub New(ByVal StartUpPosition As Point, ByVal Title As String, ByVal Categories As Collection, ByVal NamesList As Collection, ByVal AssignmentType As AssignmentTypes, ByVal Person As objIndividual, ByVal CanEdit As Boolean)
        InitializeComponent()
        OriginalCanEdit = CanEdit
        AssignmentType1 = AssignmentType
        HistoryButton.Text = ShowHistoryText
        With SelectCategoryList.Items
            Dim Category As objBaseList
            For Each Category In Categories
                .Add(Category)
            Next
            ' "ALL" is inserted after the categories, so index 0 means every category and index n
            ' is the nth category in Categories.
            .Insert(0, "ALL")
        End With
        CheckList1.ShowScrollbar = False
        CheckList2.ShowScrollbar = True
        Select Case AssignmentType1
            Case AssignmentTypes.GROUP
                AssignmentType2 = AssignmentTypes.GROUPLEAD
                CheckList1Label.Text = "Group Member"
                CheckList2Label.Text = "Leader"
            Case AssignmentTypes.STUDENT
                AssignmentType2 = AssignmentTypes.TEACHER
                CheckList1Label.Text = "Student"
                ' A child student gets no teacher list, so CheckList1 takes the scrollbar; loading
                ' and Save both skip DataColl2 in this case.
                If Person.IsChild Then
                    CheckList1.ShowScrollbar = True
                    CheckList2.Visible = False
                    CheckList2Label.Text = ""
                Else
                    CheckList2Label.Text = "Teacher"
                End If
            Case AssignmentTypes.VOLUNTEERING
                AssignmentType2 = AssignmentTypes.VOLUNTEERINGLEAD
                CheckList1Label.Text = "Volunteer"
                CheckList2Label.Text = "Leader"
        End Select
        _New(StartUpPosition, Title, NamesList, Person, CanEdit)
    End Sub
    ''' <summary>
    ''' Shared tail of every constructor; it must run after the mode-specific setup because it reads
    ''' the list selection modes those steps leave in place.
    ''' </summary>
    Private Sub _New(ByVal StartUpPosition As Point, ByVal Title As String, ByVal NamesList As Collection, ByVal Person As objIndividual, ByVal CanEdit As Boolean)
        ThisPerson = Person
        Me.Text = Title & " - " & ThisPerson.Name
        ' Kept so the history toggle can append and later drop " History" without stacking
        ' suffixes.
        OriginalTitle = Me.Text
        Me.NamesList = NamesList
        Me.CanEdit = CanEdit
        ' Rows are selectable only when editing; the ItemCheck handlers rely on a selected row to
        ' keep the two lists' ticks apart.
        CheckList1.SelectionMode = IIf(CanEdit, SelectionMode.One, SelectionMode.None)
        CheckList2.SelectionMode = IIf(CanEdit, SelectionMode.One, SelectionMode.None)
        CheckList1Label.Visible = False
        CheckList2Label.Visible = False
        SaveButton.Visible = (CheckList1.SelectionMode = SelectionMode.One)
        SaveButton.Enabled = False
        Me.StartPosition = FormStartPosition.Manual
        Me.Location = StartUpPosition
        ' StartUpPosition marks the form's right edge: the form opens at that point, then shifts
        ' left by its own width.
        Me.Left -= Me.Width
    End Sub

    Private Sub FormChecklist_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.Refresh()
        ' In category mode, selecting index 0 fires SelectedIndexChanged, which loads every
        ' category.
        If SelectCategoryList.Visible Then
            SelectCategoryList.SelectedIndex = 0
        Else
            With CheckList1
                .DisplayMember = "Name"

                .BeginUpdate()
                For Each nameobj In NamesList
                    .Items.Add(nameobj)
                Next
                .EndUpdate()
                .Refresh()
                If IsEmailLists Then
                    ' Sorting is switched on after filling, so the tick loops below run over the
                    ' sorted order and index i matches the displayed row.
                    .Sorted = True
                    For i As Integer = 0 To .Items.Count - 1
                        If DataColl1.Contains(DirectCast(.Items(i), ConstantContactBO.ContactList).Id) Then
                            .SetItemChecked(i, True)
                        End If
                    Next
                Else
                    For i As Integer = 0 To .Items.Count - 1
                        ' Index is 1-based; an entry with Index 3 reads bit 2.
                        If DataArray.Get(DirectCast(.Items(i), objNameEntry).Index - 1) Then
                            .SetItemChecked(i, True)
                        End If
                    Next
                End If
                If Not CanEdit Then
                    Dim i As Integer
                    ' When read-only, only ticked rows stay; walking backwards keeps RemoveAt from
                    ' shifting rows still to be checked.
                    For i = .Items.Count - 1 To 0 Step -1
                        If Not .GetItemChecked(i) Then
                            .Items.RemoveAt(i)
                        End If
                    Next
                End If
            End With
        End If
        ' SetItemChecked above fires ItemCheck, which enables Save; reset so the initial fill
        ' doesn't count as a change.
        SaveButton.Enabled = False
    End Sub
    Private Sub FormChecklist_Activated(sender As Object, e As EventArgs) Handles Me.Activated
    End Sub

    Private Sub FormChecklist_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    End Sub

    Private Sub SelectCategoryList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SelectCategoryList.SelectedIndexChanged

        ' Pending edits for the category being left are offered for saving before both lists are
        ' cleared and rebuilt.
        Save()

        With SelectCategoryList
            ' The history toggle sets index -1 first; that pass only saves and leaves the lists
            ' alone.
            If .SelectedIndex >= 0 Then
                Dim AllActivities As Boolean = (.SelectedIndex = 0)
                Dim CategoryID As String = ""
                If Not AllActivities Then CategoryID = DirectCast(.SelectedItem, objBaseList).ID
                With CheckList1
                    .Items.Clear()
                    .BeginUpdate()
                End With
                With CheckList2
                    .Items.Clear()
                    .BeginUpdate()
                End With
                ' History view lists every past assignment, active or not, with its dates, as
                ' plain text rows.
                If ShowHistory Then
                    With Databases.Households
                        Select Case AssignmentType1
                            Case AssignmentTypes.GROUP
                                DataColl1 = .GroupsHistory(ThisPerson)
                                DataColl2 = .GroupLeadHistory(ThisPerson)
                            Case AssignmentTypes.STUDENT
                                DataColl1 = .StudentHistory(ThisPerson)
                                If Not ThisPerson.IsChild Then
                                    DataColl2 = .TeacherHistory(ThisPerson)
                                End If
                            Case AssignmentTypes.VOLUNTEERING
                                DataColl1 = .VolunteeringHistory(ThisPerson)
                                DataColl2 = .VolunteeringLeadHistory(ThisPerson)
                        End Select
                    End With
                    Dim obj As objBaseGroup
                    For Each obj In NamesList
                        ' Inactive groups are hidden unless ShowActiveOnly is off, and groups
                        ' outside the chosen category are skipped unless "ALL" is selected.
                        If (Not ShowActiveOnly Or obj.IsActive) AndAlso (AllActivities Or obj.CategoryID = CategoryID) Then
                            Dim IsInAssn1 As Boolean = DataColl1.Contains(obj.ID)
                            Dim IsInAssn2 As Boolean = False
                            ' A child student has no lead list, so DataColl2 is not consulted.
                            If Not (ThisPerson.IsChild AndAlso AssignmentType1 = AssignmentTypes.STUDENT) Then
                                IsInAssn2 = DataColl2.Contains(obj.ID)
                            End If
                            If IsInAssn1 Or IsInAssn2 Then
                                Dim Assignment As objAssignment
                                ' A group held in both roles shows one row with the assignment
                                ' that ended later, ticked in that role only; on equal end dates
                                ' the lead role wins.
                                If IsInAssn1 And IsInAssn2 Then
                                    Assignment = DataColl1.Item(obj.ID)
                                    Dim Assignment2 As objAssignment = DataColl2.Item(obj.ID)
                                    If Assignment2.EndDate >= Assignment.EndDate Then
                                        Assignment = Assignment2
                                        IsInAssn1 = False
                                    Else
                                        IsInAssn2 = False
                                    End If
                                ElseIf IsInAssn1 Then
                                    Assignment = DataColl1.Item(obj.ID)
                                Else
                                    Assignment = DataColl2.Item(obj.ID)
                                End If
                                With CheckList1
                                    ' History rows are display strings built from the name and
                                    ' dates, not group objects.
                                    .Items.Add(ActivityNameWithDates(obj, Assignment))
                                    .SetItemChecked(.Items.Count - 1, IsInAssn1)
                                End With
                                With CheckList2
                                    ' A blank row keeps CheckList2 aligned with CheckList1. Each row holds its own
                                    ' count of spaces, because Mono's CheckedListBox ticks equal items together.
                                    .Items.Add(Space(.Items.Count))
                                    .SetItemChecked(.Items.Count - 1, IsInAssn2)
                                End With
                            End If
                        End If
                    Next
                Else
                    With Databases.Households
                        Select Case AssignmentType1
                            Case AssignmentTypes.GROUP
                                DataColl1 = .Groups(ThisPerson)
                                DataColl2 = .GroupLead(ThisPerson)
                            Case AssignmentTypes.STUDENT
                                DataColl1 = .StudentClasses(ThisPerson)
                                If Not ThisPerson.IsChild Then
                                    DataColl2 = .TeacherClasses(ThisPerson)
                                End If
                            Case AssignmentTypes.VOLUNTEERING
                                DataColl1 = .Volunteering(ThisPerson)
                                DataColl2 = .VolunteeringLead(ThisPerson)
                        End Select
                    End With
                    Dim obj As objBaseGroup
                    For Each obj In NamesList
                        If (Not ShowActiveOnly Or obj.IsActive) AndAlso (AllActivities Or obj.CategoryID = CategoryID) Then
                            Dim IsInAssn1 As Boolean = DataColl1.Contains(obj.ID)
                            Dim IsInAssn2 As Boolean = False
                            If Not (ThisPerson.IsChild AndAlso AssignmentType1 = AssignmentTypes.STUDENT) Then
                                IsInAssn2 = DataColl2.Contains(obj.ID)
                            End If
                            ' Current view shows groups held in either role; when editable it also
                            ' shows unassigned groups so they can be ticked.
                            If (IsInAssn1 Or IsInAssn2 Or CanEdit) Then
                                With CheckList1
                                    .Items.Add(obj)
                                    .SetItemChecked(.Items.Count - 1, IsInAssn1)
                                End With
                                With CheckList2
                                    ' Each blank row gets a different number of spaces, for the
                                    ' same reason as the blank rows in the history branch.
                                    .Items.Add(Space(.Items.Count))
                                    .SetItemChecked(.Items.Count - 1, IsInAssn2)
                                End With
                            End If
                        End If
                    Next
                End If
                With CheckList1
                    .EndUpdate()
                    .Refresh()
                End With
                With CheckList2
                    .EndUpdate()
                    .Refresh()
                End With
                ' A role label shows only when its list has rows.
                CheckList1Label.Visible = (CheckList1.Items.Count > 0)
                CheckList2Label.Visible = (CheckList2.Items.Count > 0)
                ' Filling the lists fired ItemCheck, so the change flag is cleared again.
                SaveButton.Enabled = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' Builds "Name [start-end]", with each date as abbreviated month then four-digit year, no
    ''' space. With one date only, that date goes in the brackets without a dash; with neither, the
    ''' bare name is returned.
    ''' </summary>
    Private Function ActivityNameWithDates(ByVal Activity As objBaseGroup, ByVal Assignment As objAssignment) As String
        Dim Dates As String = ""
        With Assignment
            If .StartDate.HasValue Then
                Dates = Format(.StartDate.Value, "MMMyyyy")
            End If
            If .EndDate.HasValue Then
                If Dates.Length > 0 Then Dates &= "-"
                Dates &= Format(.EndDate.Value, "MMMyyyy")
            End If
        End With
        If Dates.Length > 0 Then
            Return Activity.Name & " [" & Dates & "]"
        Else
            Return Activity.Name
        End If
    End Function

    Private Sub SaveButton_Click(sender As Object, e As EventArgs) Handles SaveButton.Click
        ' Save(True) skips the confirmation prompt but still writes only if something changed.
        Me.Save(True)
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        ' Closing prompts about unsaved changes; the result is OK only if a save happened, and
        ' Cancel when declined or nothing changed.
        Me.DialogResult = IIf(Me.Save(), DialogResult.OK, DialogResult.Cancel)
    End Sub

    ''' <summary>
    ''' Returns True only when changes were written. ForceSave skips AskToSaveChanges; without it
    ''' the user is asked first.
    ''' </summary>
    Private Function Save(Optional ByVal ForceSave As Boolean = False) As Boolean
        Save = ForceSave
        ' SaveButton.Enabled is the dirty flag set by the ItemCheck handlers; with no change
        ' nothing is written and False is returned.
        If SaveButton.Enabled Then
            If Not Save Then
                Save = AskToSaveChanges(Text)
            End If
            If Save Then
                StatusBarManager.Updating()
                With CheckList1
                    If Not SelectCategoryList.Visible Then
                        If IsEmailLists Then
                            ' The caller's collection is emptied and rebuilt from the ticked rows,
                            ' keyed by Id, so a later Contains check matches what was saved.
                            DataColl1.Clear()
                            For i As Integer = 0 To .Items.Count - 1
                                If .GetItemChecked(i) Then
                                    DataColl1.Add(DirectCast(.Items(i), ConstantContactBO.ContactList).Id, DirectCast(.Items(i), ConstantContactBO.ContactList).Id)
                                End If
                            Next
                        Else
                            For i As Integer = 0 To .Items.Count - 1
                                ' Every row writes its bit, so unticked rows clear bits that were
                                ' set.
                                DataArray.Set(DirectCast(.Items(i), objNameEntry).Index - 1, .GetItemChecked(i))
                            Next
                        End If
                    Else
                        ' Both calls share these ByRef flags, so "Save history?" is asked at most
                        ' once per save.
                        Dim AskedToSaveHistory As Boolean = False
                        Dim SaveHistory As Boolean = False
                        UpdateAssignments(CheckList1, DataColl1, AssignmentType1, AskedToSaveHistory, SaveHistory)
                        ' Child students have no lead list to write.
                        If Not (ThisPerson.IsChild AndAlso AssignmentType1 = AssignmentTypes.STUDENT) Then
                            UpdateAssignments(CheckList2, DataColl2, AssignmentType2, AskedToSaveHistory, SaveHistory)
                        End If
                    End If
                End With
                StatusBarManager.Clear()
            End If
            SaveButton.Enabled = False
        End If
    End Function

    ''' <summary>
    ''' Compares each row's checked state with DataColl. Previously assigned rows that are now
    ''' unchecked are ended, and newly checked rows are added. It walks CheckList1.Items because
    ''' CheckList2 rows are blank (space) strings; index i selects the same row in Checklist.
    ''' </summary>
    Private Sub UpdateAssignments(ByVal Checklist As MyCheckedListBox, ByVal DataColl As Collection, ByVal AssignmentType As AssignmentTypes, ByRef AskedToSaveHistory As Boolean, ByRef SaveHistory As Boolean)
        Dim i As Integer = 0
        ' i is advanced by hand so it selects the same row in Checklist, which may be CheckList2.
        For Each obj As objBaseGroup In CheckList1.Items
            If DataColl.Contains(obj.ID) Then
                If Not Checklist.GetItemChecked(i) Then
                    ' The first ended assignment triggers the question; the answer applies to
                    ' every later one in this save.
                    If Not AskedToSaveHistory Then
                        SaveHistory = (MsgBox("Save history?", MsgBoxStyle.YesNo, Me.Text) = MsgBoxResult.Yes)
                        AskedToSaveHistory = True
                    End If
                    With DirectCast(DataColl.Item(obj.ID), objAssignment)
                        ' Ended assignments end now by default. For a class that has already
                        ' started, the end is the class's scheduled end date instead.
                        Dim EndDate As Date = Now
                        Select Case AssignmentType
                            Case AssignmentTypes.STUDENT, AssignmentTypes.TEACHER
                                With DirectCast(obj, objREClass).Schedule
                                    If .StartDate.Value.Date <= Now.Date Then
                                        EndDate = .EndDate.Value
                                    End If
                                End With
                        End Select
                        ' A yes to "Save history?" calls Remove on the assignment, a no calls
                        ' Delete; both receive the same end date.
                        If SaveHistory Then
                            .Remove(EndDate)
                        Else
                            .Delete(EndDate)
                        End If
                    End With
                End If
            Else
                If Checklist.GetItemChecked(i) Then
                    ' New assignments start now, except class assignments, which start on the
                    ' class's scheduled start date.
                    Dim AssignmentDate As Date = Now
                    Select Case AssignmentType
                        Case AssignmentTypes.STUDENT, AssignmentTypes.TEACHER
                            AssignmentDate = DirectCast(obj, objREClass).Schedule.StartDate.Value
                    End Select
                    ' Update is called straight away on the assignment returned by AddAssignment.
                    Databases.Households.AddAssignment(ThisPerson, obj.ID, AssignmentType, AssignmentDate).Update()
                End If
            End If
            i += 1
        Next
    End Sub


    Private Sub CheckList1_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles CheckList1.ItemCheck
        SaveButton.Enabled = True
        With CheckList1
            ' ItemCheck fires before the tick changes, so an unticked selected row here is being
            ' ticked. Ticking a member row clears the lead tick on the same row, so a row holds at
            ' most one role.
            If CheckList2.Visible AndAlso .SelectedIndex >= 0 AndAlso Not .GetItemChecked(.SelectedIndex) Then
                CheckList2.SetItemChecked(.SelectedIndex, False)
            End If
            ' Clearing the selection means later code-driven SetItemChecked calls find no selected
            ' row and don't cross-clear.
            .ClearSelected()
        End With
    End Sub

    Private Sub CheckList2_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles CheckList2.ItemCheck
        SaveButton.Enabled = True
        With CheckList2
            ' Mirror of CheckList1_ItemCheck: ticking a lead row clears the member tick on that
            ' row.
            If .SelectedIndex >= 0 AndAlso Not .GetItemChecked(.SelectedIndex) Then
                CheckList1.SetItemChecked(.SelectedIndex, False)
            End If
            .ClearSelected()
        End With
    End Sub

    Private Sub HistoryButton_Click(sender As Object, e As EventArgs) Handles HistoryButton.Click
        If HistoryButton.Text = ShowHistoryText Then
            ' Unsaved changes to the current view are offered before switching to history.
            Save()
            Me.Text = OriginalTitle & " History"
            Me.ShowHistory = True
            Me.CanEdit = False
            Me.ShowActiveOnly = False
            With SelectCategoryList
                ' Going through -1 forces SelectedIndexChanged to fire even when index 0 was
                ' already selected, so the lists reload in the new view. The picker is hidden
                ' while showing history, so history always covers every category.
                .SelectedIndex = -1
                .SelectedIndex = 0
                .Visible = False
            End With
            HistoryButton.Text = ShowCurrentText
        Else
            Me.Text = OriginalTitle
            Me.ShowHistory = False
            ' Editing rights return to what the constructor was given.
            Me.CanEdit = OriginalCanEdit
            Me.ShowActiveOnly = True
            With SelectCategoryList
                .SelectedIndex = -1
                .SelectedIndex = 0
                .Visible = True
            End With
            HistoryButton.Text = ShowHistoryText
        End If
        ' Row selection follows the new CanEdit, as in _New, so history rows can't be selected.
        Me.CheckList1.SelectionMode = IIf(CanEdit, SelectionMode.One, SelectionMode.None)
        Me.CheckList2.SelectionMode = IIf(CanEdit, SelectionMode.One, SelectionMode.None)
    End Sub

    Private Sub SaveButton_VisibleChanged(sender As Object, e As EventArgs) Handles SaveButton.VisibleChanged
        ' The separator is shown only next to a visible Save button.
        CloseSeparator.Visible = SaveButton.Visible
    End Sub

    ''' <summary>
    ''' CheckList2 owns the scrollbar in category mode; copying its TopIndex keeps CheckList1's rows
    ''' level with it.
    ''' </summary>
    Private Sub CheckList2_Scroll(ByRef m As System.Windows.Forms.Message) Handles CheckList2.Scroll
        CheckList1.TopIndex = CheckList2.TopIndex
    End Sub

End Class
