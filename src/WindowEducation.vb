' Manages religious-education classes in one window: it lists classes by category, edits a class's
' name, category and schedule, records per-date attendance for its students and teachers, and
' offers report and admin shortcuts. Selecting a class runs DisplayItem, which copies the class
' schedule into ThisSchedule, fills the date list and both name lists, and then shows the ticks
' for the chosen date. Edits raise FormChanged (class fields) or AttendanceFormChanged (ticks).
' Every navigation handler calls CheckSave first, which saves, discards or blocks the move. While
' a handler sets a list's selection in code, it disables that list so its own change handler
' ignores the change.
Option Compare Text
Option Explicit On

Public Class WindowEducation
#Region " INITIALIZE DIALOG "

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Text = "Religious Education"

        ' Users without RE edit rights get a read-only window: the edit controls are hidden or
        ' disabled, the name lists allow no selection, and the Admin tab is removed.
        If UserAccess(UserAccessTypes.EDIT_RE) Then
            With AdminList.Items
                ' Each admin and report entry carries the delegate that runs when it is chosen.
                ' The entry's own text is passed along, so several entries can share one handler.
                .Add("RE Email Lists", Nothing, AddressOf EmailLists.CreateREBulk)
                .Add("Advance Grade Levels", Nothing, AddressOf DataMaintenance.RE)
                .Add("Reset Class Enrollments", Nothing, AddressOf DataMaintenance.RE)
            End With
            ' CanRestore decides whether the archives dialog offers Restore or only View.
            CanRestore = True
        Else
            SaveButton.Visible = False
            AddButton.Visible = False
            MoveUpButton.Visible = False
            MoveDownButton.Visible = False
            RemoveButton.Visible = False
            EditScheduleButton.Visible = False
            AutoSave.Visible = False
            Names1List.SelectionMode = SelectionMode.None
            Names2List.SelectionMode = SelectionMode.None
            EditNames1.Enabled = False
            EditNames2.Enabled = False
            EditCategoryList.Visible = False
            ItemName.Enabled = False
            CategoriesList.Enabled = False
            WinTabPages.TabPages.Remove(AdminPage)
            CanRestore = False
        End If
        ' No class is selected yet, so the buttons that act on a selection start disabled.
        RemoveButton.Enabled = False
        MoveUpButton.Enabled = False
        MoveDownButton.Enabled = False
        ' The selection mode set above is stored in each list's Tag. EditNames1_Reset and
        ' EditNames2_Reset restore it from there, which keeps read-only users at
        ' SelectionMode.None.
        Names1List.Tag = Names1List.SelectionMode
        Names2List.Tag = Names2List.SelectionMode
        EditNames1_Reset()
        EditNames2_Reset()
        ' Both change flags start cleared, so the first selection does not ask to save.
        FormChanged = False
        AttendanceFormChanged = False

        With ReportsList1.Items
            ' Bold entries are section headers. The String.Empty entries are blank spacer rows
            ' between sections.
            With .Add("DIRECTORIES")
                .Font = New System.Drawing.Font(.Font, FontStyle.Bold)
            End With
            .Add("RE Families", Nothing, AddressOf Directories.Create)
            .Add("RE Teachers", Nothing, AddressOf Directories.Create)
            .Add(String.Empty)
            With .Add("MAILING LABELS")
                .Font = New System.Drawing.Font(.Font, FontStyle.Bold)
            End With
            .Add("RE Families", Nothing, AddressOf Labels.Create)
            .Add("RE Contacts", Nothing, AddressOf Labels.Create)
            .Add("RE Teachers", Nothing, AddressOf Labels.Create)
        End With

        ' Placed after ReportsList1 is filled and laid out (Mono sizes it only on layout), so its
        ' width includes its items, plus a 25-pixel gap.
        ReportsList1.PerformLayout()
        ReportsList2.Left = ReportsList1.Left + ReportsList1.Width + 25
        With ReportsList2.Items
            With .Add("LISTS")
                .Font = New System.Drawing.Font(.Font, FontStyle.Bold)
            End With
            .Add("RE Families", Nothing, AddressOf Lists.Create)
            .Add("RE Contacts", Nothing, AddressOf Lists.Create)
            .Add("RE Children and Youth Students", Nothing, AddressOf Lists.Create)
            .Add("RE Children and Youth Students by Grade", Nothing, AddressOf Lists.Create)
            .Add("RE Adult Students", Nothing, AddressOf Lists.Create)
            .Add("RE Children Alerts", Nothing, AddressOf Lists.Create)
            .Add("RE Students Class Roster", Nothing, AddressOf Lists.Create)
            .Add("RE Teachers Class Roster", Nothing, AddressOf Lists.Create)
        End With

        ReportsList2.PerformLayout()
        ' The third column is placed the same way as the second: measured after layout, plus a
        ' 25-pixel gap.
        ReportsList3.Left = ReportsList2.Left + ReportsList2.Width + 25
        With ReportsList3.Items
            With .Add("CLASS ATTENDANCE")
                .Font = New System.Drawing.Font(.Font, FontStyle.Bold)
            End With
            .Add("RE Attendance Summary by Student", Nothing, AddressOf Lists.Create)
            .Add("RE Attendance Summary by Class", Nothing, AddressOf Lists.Create)
            .Add("RE Attendance Details by Class", Nothing, AddressOf Lists.Create)
            .Add("RE Attendance Sheets (Blank)", Nothing, AddressOf Lists.Create)
            .Add(String.Empty)
            With .Add("ARCHIVED CLASS ATTENDANCE")
                .Font = New System.Drawing.Font(.Font, FontStyle.Bold)
            End With
            .Add("Archived RE Attendance Details", Nothing, AddressOf Lists.Create)
            .Add(String.Empty)
            With .Add("ENROLLMENT")
                .Font = New System.Drawing.Font(.Font, FontStyle.Bold)
            End With
            ' The "RE" tag is what the shared Reports.Create handler receives with these entries.
            .Add("RE Enrollment", Nothing, AddressOf Reports.Create).Tag = "RE"
            .Add(String.Empty)
            With .Add("STATISTICS")
                .Font = New System.Drawing.Font(.Font, FontStyle.Bold)
            End With
            .Add("RE Statistics", Nothing, AddressOf Reports.Create).Tag = "RE"
        End With
    End Sub

#End Region

#Region " ITEM MODULE STUFF "
    ''' <summary>
    ''' Reloads every visible part of the selected class from the stored data. It is also the way
    ''' out of name-edit mode and the way to discard unsaved edits.
    ''' </summary>
    Private Sub DisplayItem()
        'Display items and save them in arrays first to make the screen update seem faster
        StatusBarManager.Retrieving()
        ' If the selected filter category or the class is no longer in the stored collections, the
        ' category and class lists are rebuilt before the class is read.
        If (SelectCategoryList.SelectedIndex > 0) AndAlso (Not MyCategories.Contains(CType(SelectCategoryList.SelectedItem, objBaseList).ID)) Then LoadCategories()
        If (Not MyItems.Contains(CType(ItemsList.SelectedItem, objBaseGroup).ID)) Then LoadItems()
        With CType(ItemsList.SelectedItem, objREClass)
            ' The schedule is copied, so edits in the schedule dialog do not touch the class until
            ' SaveSchedule copies them back.
            ThisSchedule = .Schedule.Copy
            ItemName.Text = .Name
            With CategoriesList
                ' CategoriesList is disabled while its selection is set, so CategoriesList_Changed
                ' neither marks the form changed nor copies the category's schedule. Afterwards it
                ' is re-enabled only for users who can save.
                .Enabled = False
                For Each Item As objCategory In .Items
                    If (Item.ID = CType(ItemsList.SelectedItem, objREClass).CategoryID) Then
                        CategoriesList.SelectedItem = Item
                        Exit For
                    End If
                Next
                .Enabled = SaveButton.Visible
            End With
            LoadDatesList(ThisSchedule)

            Dim in1 As List(Of objIndividual) = New List(Of objIndividual)
            Dim in1a() As objIndividual
            With Names1List
                .Items.Clear()
                .BeginUpdate()
                ' Students are primary children and congregants of every household whose student
                ' assignments include this class. Teachers (below) are drawn from congregants
                ' only.
                For Each Household As objHousehold In Databases.Households.Records
                    For Each Person As objIndividual In Household.PrimaryChildren
                        If (Databases.Households.StudentClasses(Person).Contains(CType(ItemsList.SelectedItem, objREClass).ID)) Then
                            in1.Add(Person)
                        End If
                    Next
                    For Each Person As objIndividual In Household.Congregants
                        If (Databases.Households.StudentClasses(Person).Contains(CType(ItemsList.SelectedItem, objREClass).ID)) Then
                            in1.Add(Person)
                        End If
                    Next
                Next
                in1.Sort()
                ' The sorted list is copied into an array sized to match, for AddRange. With no
                ' matches, ReDim gives an empty array.
                ReDim in1a(in1.Count - 1)
                in1.CopyTo(in1a)
                .Items.AddRange(in1a)
                .EndUpdate()
                .Refresh()
            End With
            ' in1 is cleared so the teacher pass can reuse it.
            in1.Clear()

            Dim in2() As objIndividual
            With Names2List
                .Items.Clear()
                .BeginUpdate()
                For Each Household As objHousehold In Databases.Households.Records
                    For Each Person As objIndividual In Household.Congregants
                        If (Databases.Households.TeacherClasses(Person).Contains(CType(ItemsList.SelectedItem, objREClass).ID)) Then
                            in1.Add(Person)
                        End If
                    Next
                Next
                in1.Sort()
                ReDim in2(in1.Count - 1)
                in1.CopyTo(in2)
                .Items.AddRange(in2)
                .EndUpdate()
                .Refresh()
            End With


            ' The name lists must be back in "Edit" mode before Display_Attendance sets the ticks.
            ' In "Done" mode the ItemCheck handlers revert every check change, including changes
            ' made by code.
            EditNames1_Reset()
            EditNames2_Reset()
            MoveUpButton.Enabled = True
            MoveDownButton.Enabled = True
            RemoveButton.Enabled = True
            ' Setting ItemName.Text above raised TextChanged and set FormChanged. These lines
            ' clear that, so a freshly shown class counts as unchanged.
            NewItem = False
            FormChanged = False
            Display_Attendance()
            DisplaySchedule()
            StatusBarManager.Clear()
        End With
    End Sub

    ''' <summary>
    ''' Saves pending attendance, then any class edits. It returns False only when class fields
    ''' changed and the name is blank, so CheckSave blocks the navigation. In every other case it
    ''' returns True.
    ''' </summary>
    Private Function SaveItem() As Boolean
        SaveItem = False
        SaveAttendance()
        If FormChanged Then
            If ValidateInput.IsNotBlank(ItemName) Then
                Dim ThisItem As objREClass = Nothing
                If NewItem Then
                    ' A new class goes to the end of the order: NextOrder gives one past the
                    ' highest existing order. ReorderedItems makes the next LoadItems or form
                    ' close call ResetItems.
                    ThisItem = Databases.Households.NewClass()
                    ThisItem.Order = Me.NextOrder()
                    NewItem = False
                    ReorderedItems = True
                Else
                    ThisItem = CType(ItemsList.SelectedItem, objREClass)
                End If
                ItemsList.Enabled = False
                StatusBarManager.Updating()
                With ThisItem
                    .Name = ItemName.Text
                    ' Index 0 is the "(none)" entry that LoadCategories adds, so the class gets an
                    ' empty category ID.
                    If (CategoriesList.SelectedIndex > 0) Then
                        .CategoryID = CType(CategoriesList.SelectedItem, objClassCategory).ID
                    Else
                        .CategoryID = String.Empty
                    End If
                    ' SaveSchedule calls Update itself when it stores a schedule. The class is
                    ' updated here only when it did not.
                    If Not SaveSchedule(ThisItem) Then .Update()
                End With
                FormChanged = False
                StatusBarManager.Clear()
                ItemsList.Enabled = True
                ' The class list is rebuilt, and the saved class is then re-selected by ID. For a
                ' new class, that is the only way to find its place in the list.
                If (SelectCategoryList.SelectedIndex > 0) Then
                    Me.LoadItems(CategoriesList.SelectedIndex)
                Else
                    Me.LoadItems()
                End If
                SelectItem(ThisItem.ID)
            Else
                Exit Function
            End If
        End If
        SaveItem = True
    End Function

    ''' <summary>
    ''' Copies ThisSchedule back into the class when it has changed and is not "none". It returns
    ''' True only when it stored the schedule and updated the class. With no class passed, the
    ''' selected class is used.
    ''' </summary>
    Private Function SaveSchedule(Optional ByVal ThisClass As objREClass = Nothing) As Boolean
        SaveSchedule = False
        With ThisSchedule
            If (Not .IsNone) AndAlso (.Changed) Then
                If (ThisClass Is Nothing) Then ThisClass = CType(ItemsList.SelectedItem, objREClass)
                ' A change to the date range would leave stored attendance out of step with the
                ' class dates. The user must choose between resetting the schedule edits and
                ' clearing the class's attendance.
                If (.RangeChanged) Then
                    If MsgBox("WARNING: Schedule change will clear current attendance records associated with this class." & vbLf & "Continue?", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question, ItemName.Text) = MsgBoxResult.No Then
                        .Reset()
                    Else
                        With Databases.Households
                            .BeginUpdate()
                            .ClearAttendance(ThisClass)
                            .EndUpdate()
                        End With
                    End If
                End If
                ' Changed is tested again because the reset branch may have undone the edits, in
                ' which case nothing is stored.
                If (.Changed) Then
                    .CopyTo(ThisClass.Schedule)
                    ThisClass.Update()
                    .Refresh()
                    SaveSchedule = True
                End If
            End If
        End With
    End Function

    ''' <summary>
    ''' Shows the working schedule and decides whether attendance can be edited. Attendance is
    ''' locked while the schedule has unsaved changes, because the listed dates may not match stored
    ''' attendance, and it is always locked when the frequency is NONE.
    ''' </summary>
    Private Sub DisplaySchedule()
        With ThisSchedule
            If (.Changed) Then
                LockAttendance()
            Else
                UnLockAttendance()
            End If
            ClassSchedule.Text = .LongDisplay()
            Select Case .Frequency
                Case ScheduleFrequencies.NONE
                    LockAttendance()
            End Select
        End With

        With CategoriesList
            ' The Tag sets the schedule dialog's mode. With no category ("(none)"), the schedule
            ' is edited. A category with its own schedule makes the dialog view-only; a category
            ' without one allows editing. Index -1 leaves the Tag unchanged.
            Select Case .SelectedIndex
                Case 0
                    EditScheduleButton.Tag = "Edit"
                Case Is > 0
                    EditScheduleButton.Tag = CStr(IIf(CType(.SelectedItem, objClassCategory).Schedule.IsNone, "Edit", "View"))
            End Select
        End With
    End Sub

    Private Sub EditScheduleButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditScheduleButton.Click
        ' In view mode, the dialog title adds the category name in brackets after the class name.
        Dim EditMode As Boolean = CBool(EditScheduleButton.Tag = "Edit")
        Using NewSchedBox As New formEditSchedule(ItemName.Text & CStr(IIf(EditMode = False, " (" & CategoriesList.Text & ")", String.Empty)), ThisSchedule, EditMode)
            ' The schedule is saved at once only when nothing else is pending and the class already
            ' exists. Otherwise the edits stay in ThisSchedule until the Save button is used.
            If (NewSchedBox.ShowDialog() = Windows.Forms.DialogResult.OK) AndAlso (Not FormChanged) AndAlso (Not NewItem) Then
                StatusBarManager.Updating()
                ' DisplayItem runs only when a schedule was actually stored, so the date list
                ' reflects the saved schedule.
                If (SaveSchedule()) Then DisplayItem()
                StatusBarManager.Clear()
            End If
            ' A schedule left pending with other edits is shown as it now stands.
            DisplaySchedule()
        End Using
    End Sub
#End Region

#Region " STUDENTS AND TEACHERS "
    ''' <summary>
    ''' Moving to another date first saves or discards the current ticks. If CheckSave refuses, the
    ''' previous date is put back with the list disabled, so this handler does not run again.
    ''' </summary>
    Private Sub ClassDateSelectedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClassDatesList.SelectedIndexChanged
        If ClassDatesList.Enabled Then
            If CheckSave() Then
                Display_Attendance()
            Else
                With ClassDatesList
                    .Enabled = False
                    .SelectedIndex = LastDateSelectedIndex
                    .Enabled = True
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' While the names are in the normal "Edit" state, any tick marks attendance as changed and
    ''' clears the row highlight. In name-edit ("Done") state, ticks are frozen by restoring the
    ''' current value.
    ''' </summary>
    Private Sub StudentsList_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles Names1List.ItemCheck
        If EditNames1.Text = "Edit" Then
            AttendanceFormChanged = True
            Names1List.ClearSelected()
        Else
            e.NewValue = e.CurrentValue
        End If
    End Sub

    Private Sub TeachersList_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles Names2List.ItemCheck
        If EditNames2.Text = "Edit" Then
            AttendanceFormChanged = True
            Names2List.ClearSelected()
        Else
            e.NewValue = e.CurrentValue
        End If
    End Sub

    ''' <summary>
    ''' Shows the attendance ticks for the selected date. Each person's assignment for the class is
    ''' indexed by the date item's Index, not its list position.
    ''' </summary>
    Private Sub Display_Attendance()
        If (ItemsList.SelectedIndex >= 0) And (ClassDatesList.SelectedIndex >= 0) Then
            Dim ThisClass As objREClass = CType(ItemsList.SelectedItem, objREClass)
            Dim iDateIndex As Integer
            Dim i1 As Integer
            Dim i2 As Integer
            Dim i3 As Integer
            Dim i4 As Integer

            ' Remembered so SaveAttendance writes to the date these ticks belong to, even after
            ' the date selection has moved on.
            LastDateSelectedIndex = ClassDatesList.SelectedIndex
            iDateIndex = CType(ClassDatesList.SelectedItem, objDateListItem).Index

            ' All boxes are cleared first, then set from the stored assignments.
            With Names1List
                For i1 = 0 To .Items.Count - 1
                    .SetItemChecked(i1, False)
                Next i1
                .Refresh()
            End With

            With Names2List
                For i2 = 0 To .Items.Count - 1
                    .SetItemChecked(i2, False)
                Next i2
                .Refresh()
            End With

            With Names1List
                For i3 = 0 To .Items.Count - 1
                    .SetItemChecked(i3, CType(Databases.Households.StudentClasses(CType(.Items.Item(i3), objIndividual))(ThisClass.ID), objAssignment)(iDateIndex))
                Next i3
            End With

            With Names2List
                For i4 = 0 To .Items.Count - 1
                    .SetItemChecked(i4, CType(Databases.Households.TeacherClasses(CType(.Items.Item(i4), objIndividual))(ThisClass.ID), objAssignment)(iDateIndex))
                Next i4
            End With
        End If
        ' SetItemChecked above fires ItemCheck, which sets AttendanceFormChanged. It is cleared
        ' here, so only ticks made by the user count as changes.
        AttendanceFormChanged = False
    End Sub

    ''' <summary>
    ''' The list is disabled while it is refilled and while index 0 is selected, so
    ''' ClassDateSelectedChanged does not react. A "none" schedule leaves the list empty.
    ''' </summary>
    Private Sub LoadDatesList(ByVal ClassSchedule As objSchedule)
        With ClassDatesList
            .Enabled = False
            .Items.Clear()
            If (Not ClassSchedule.IsNone) Then
                .Items.AddRange(ClassSchedule.List(False))
                .SelectedIndex = 0
            End If
            .Enabled = True
        End With
    End Sub

    ''' <summary>
    ''' Writes the on-screen ticks back to each assignment for the date in LastDateSelectedIndex.
    ''' Only assignments whose stored value differs are updated, and all updates sit in one
    ''' BeginUpdate/EndUpdate block.
    ''' </summary>
    Private Sub SaveAttendance()
        If (AttendanceFormChanged) Then
            Dim iDateIndex As Integer
            Dim ClassID As String
            ClassID = CType(ItemsList.SelectedItem, objREClass).ID
            iDateIndex = CType(ClassDatesList.Items(LastDateSelectedIndex), objDateListItem).Index
            StatusBarManager.Updating()
            With Databases.Households
                .BeginUpdate()
                For i1 As Integer = 0 To Names1List.Items.Count - 1
                    With CType(.StudentClasses(CType(Names1List.Items(i1), objIndividual))(ClassID), objAssignment)
                        If (.Attended(iDateIndex) <> Names1List.GetItemChecked(i1)) Then
                            .Attended(iDateIndex) = Names1List.GetItemChecked(i1)
                            .Update()
                        End If
                    End With
                Next i1
                For i2 As Integer = 0 To Names2List.Items.Count - 1
                    With CType(.TeacherClasses(CType(Names2List.Items(i2), objIndividual))(ClassID), objAssignment)
                        If (.Attended(iDateIndex) <> Names2List.GetItemChecked(i2)) Then
                            .Attended(iDateIndex) = Names2List.GetItemChecked(i2)
                            .Update()
                        End If
                    End With
                Next i2
                .EndUpdate()
            End With
            StatusBarManager.Clear()
            AttendanceFormChanged = False
        End If
    End Sub

    Private Sub LockAttendance()
        ClassDatesList.Enabled = False
        Names1List.Enabled = False
        Names2List.Enabled = False
    End Sub

    Private Sub UnLockAttendance()
        ClassDatesList.Enabled = True
        Names1List.Enabled = True
        Names2List.Enabled = True
    End Sub

#End Region

#Region " DATA CAPTURE INTERACTION MODULE STUFF "
#Region " DATA CONVERSION TYPE FUNCTIONS "
    ''' <summary>
    ''' Reads as true when either class fields or attendance are unsaved. Setting it sets both flags
    ''' to the same value.
    ''' </summary>
    Private Property ItemChanged() As Boolean
        Get
            Return Me.FormChanged Or Me.AttendanceFormChanged
        End Get
        Set(ByVal Changed As Boolean)
            Me.FormChanged = Changed
            Me.AttendanceFormChanged = Changed
        End Set
    End Property

    Private Function MyItems() As Collection
        Return Databases.Households.Classes()
    End Function

    Private Function MyCategories() As Collection
        Return Databases.Households.ClassCategories
    End Function

    Private Function MyName1Assignments(ByVal Person As objIndividual) As Collection
        Return Databases.Households.StudentClasses(Person)
    End Function

    Private Function MyName2Assignments(ByVal Person As objIndividual) As Collection
        Return Databases.Households.TeacherClasses(Person)
    End Function

    ''' <summary>
    ''' Gives the date a removed enrollment ends. Example: for a class starting next month the
    ''' result is now; for one that already started it is the schedule's end date. StartDate and
    ''' EndDate must both have values.
    ''' </summary>
    Private Function MyAssignmentEndDate(ByVal REClass As objREClass) As Date
        MyAssignmentEndDate = Now()
        With REClass.Schedule
            If (.StartDate.Value.Date <= Now.Date) Then MyAssignmentEndDate = .EndDate.Value
        End With
    End Function

    Private Sub EditMyCategories()
        DataMaintenance.RE("Edit Class Categories List")
    End Sub

    Private Sub ResetItems()
        Databases.Households.ResetClasses()
    End Sub
#End Region
#Region " DATA CAPTURE MODULE FUNCTIONS BY INTERACTION AREA "
    Private Sub CheckAutoSave()
        ' With AutoSave checked, pending attendance is saved without a prompt, so only class-field
        ' edits can still make CheckSave ask.
        If AttendanceFormChanged And AutoSave.Checked Then SaveAttendance()
    End Sub

    ''' <summary>
    ''' Picking a category that has its own schedule replaces the working schedule with a copy of
    ''' it. A category without a schedule, or "(none)", leaves the class's schedule as it is.
    ''' </summary>
    Private Sub ItemCategoryChanged()
        If (CategoriesList.SelectedIndex > 0) Then
            With CType(CategoriesList.SelectedItem, objClassCategory).Schedule
                If (Not .IsNone) Then
                    .CopyTo(ThisSchedule)
                    DisplaySchedule()
                End If
            End With
        End If
    End Sub

    Private Sub UpdateItem(ByVal Item As Object)
        CType(Item, objREClass).Update()
    End Sub

    ''' <summary>
    ''' Clears the editing area for a new class. An empty objSchedule replaces the working schedule,
    ''' and no class is created until SaveItem runs.
    ''' </summary>
    Private Sub AddItem()
        CategoriesList.SelectedIndex = 0
        ThisSchedule = New objSchedule
        ClassSchedule.Text = String.Empty
        ClassDatesList.Items.Clear()
        Names1List.Items.Clear()
        Names2List.Items.Clear()
        DisplaySchedule()
    End Sub

    Private Sub RemoveItem(ByVal Item As Object)
        Databases.Households.RemoveClass(CType(Item, objREClass))
    End Sub

    ''' <summary>
    ''' A restored class becomes active again, moves to the end of the order, and loses its
    ''' category. It therefore shows only under the "ALL" filter.
    ''' </summary>
    Private Sub RestoreItem(ByVal Item As Object)
        With CType(Item, objREClass)
            .IsActive = True
            .Order = NextOrder()
            .CategoryID = String.Empty
            .Update()
        End With
    End Sub

    Private Sub Form_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' The save prompt runs only while the form is shown. Refusing it keeps the form open.
        If Me.Visible Then e.Cancel = Not CheckSave()
        If (Not e.Cancel) And (ReorderedItems) Then
            ResetItems()
            ReorderedItems = False
        End If
    End Sub

    ''' <summary>
    ''' Pending changes are saved or discarded first, so the printed screen shows a settled state.
    ''' </summary>
    Private Sub PrintScreenButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PrintScreenButton.Click
        If CheckSave() Then Print.PrintScreen(Me)
    End Sub

    ''' <summary>
    ''' Enabled guards against re-entry while the index is changed here. When changes are pending,
    ''' the selection is moved back to the edited class while CheckSave prompts. Only on success
    ''' does it move to the clicked class and record it in lastitemindex.
    ''' </summary>
    Private Sub ItemsList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ItemsList.SelectedIndexChanged
        Dim SelectedIndex As Integer
        With ItemsList
            If .Enabled Then
                .Enabled = False
                SelectedIndex = .SelectedIndex
                If ItemChanged Then .SelectedIndex = lastitemindex
                If CheckSave() Then
                    .SelectedIndex = SelectedIndex
                    lastitemindex = SelectedIndex
                    RemoveButton.Enabled = (.SelectedIndex >= 0)
                    .Enabled = True
                    If .SelectedIndex >= 0 Then
                        DisplayItem()
                        .Select()
                    End If
                Else
                    .Enabled = True
                End If
            End If
        End With
    End Sub

    Private Sub SaveButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveButton.Click
        SaveItem()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        ' A new unsaved class is dropped by selecting the first class. An existing class is
        ' reloaded from storage, which discards its edits.
        If ItemChanged Or NewItem Then
            If (NewItem) Then
                NewItem = False
                Me.ItemChanged = False
                SelectItem(0)
            Else
                DisplayItem()
            End If
        End If
    End Sub

    ''' <summary>
    ''' After the move, the selected class and the class now just below it have swapped order. Both
    ''' are updated in one batch, and ReorderedItems requests a reset of the stored class list
    ''' later.
    ''' </summary>
    Private Sub MoveUp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveUpButton.Click
        If CheckSave Then
            With ItemsList
                If .SelectedIndex > 0 Then
                    MoveUpButton.Enabled = False
                    .Enabled = False
                    .MoveOrderedSelectedItemUp()

                    Databases.Households.BeginUpdate()
                    Me.UpdateItem(.SelectedItem)
                    Me.UpdateItem(.Items.Item(.SelectedIndex + 1))
                    Databases.Households.EndUpdate()

                    .Enabled = True
                    MoveUpButton.Enabled = True
                    ReorderedItems = True
                End If
            End With
        End If
    End Sub

    Private Sub MoveDown_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveDownButton.Click
        If CheckSave Then
            With ItemsList
                ' The last class cannot move down, and nothing happens without a selection.
                If (.SelectedIndex >= 0) And (.SelectedIndex < .Items.Count - 1) Then
                    MoveDownButton.Enabled = False
                    .Enabled = False
                    .MoveOrderedSelectedItemDown()

                    Databases.Households.BeginUpdate()
                    Me.UpdateItem(.SelectedItem)
                    ' The class just above the selection is the one it swapped with.
                    Me.UpdateItem(.Items.Item(.SelectedIndex - 1))
                    Databases.Households.EndUpdate()

                    .Enabled = True
                    MoveDownButton.Enabled = True
                    ReorderedItems = True
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Starts a new class. The selection is cleared with the list disabled, so its change handler
    ''' does not try to save or display anything.
    ''' </summary>
    Private Sub AddButton_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles AddButton.Click
        If CheckSave Then
            NewItem = True
            With ItemsList
                .Enabled = False
                .ClearSelected()
                .Enabled = True
            End With
            AddItem()
            ItemName.Clear()
            RemoveButton.Enabled = False
            MoveUpButton.Enabled = False
            MoveDownButton.Enabled = False
            ' AddItem and ItemName.Clear raise the category and text change handlers, which set
            ' FormChanged. The flags are cleared so an untouched new class does not prompt to
            ' save.
            ItemChanged = False
            ItemName.Select()
        End If
    End Sub

    Private Sub Remove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RemoveButton.Click
        If CheckSave Then
            With ItemsList
                If (.SelectedIndex >= 0) Then
                    If MsgBox("Remove?", MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, .SelectedItem.ToString) = MsgBoxResult.Yes Then
                        StatusBarManager.Updating()
                        RemoveItem(.SelectedItem)
                        ReorderedItems = True
                        ' The class list is rebuilt after removal, and the first class is
                        ' selected. If the list is empty, SelectItem starts a new class for
                        ' editors.
                        LoadItems()
                        StatusBarManager.Clear()
                        SelectItem(0)
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Lists inactive classes in a lookup dialog. Editors can restore one; other users can only
    ''' view.
    ''' </summary>
    Private Sub ArchivesButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ArchivesButton.Click
        If CheckSave() Then
            Using Archives = New FormLookup("Archived " & WinTabPages.SelectedTab.Text, LookupRecordTypes.OTHER, CStr(IIf(CanRestore, "Restore", "View")), True)
                With Archives.LookupList
                    .BeginUpdate()
                    For Each Item In MyItems()
                        If Not Item.IsActive Then .Items.Add(Item)
                    Next
                    .EndUpdate()
                    .Refresh()
                    If (.Items.Count = 0) Then
                        MsgBox("None found", Title:="Archived " & WinTabPages.SelectedTab.Text)
                        ' Returning here leaves the Using block, so the dialog is disposed without
                        ' being shown.
                        Return
                    End If
                End With
                If (Archives.ShowDialog() = Windows.Forms.DialogResult.OK) AndAlso CanRestore Then
                    If (MsgBox("Restore?", MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Archives.LookupList.SelectedItem.ToString) = MsgBoxResult.Yes) Then
                        RestoreItem(Archives.LookupList.SelectedItem)
                        ReorderedItems = True
                        ' Index 0 is the "ALL" filter, which is the only view that shows a
                        ' restored class with no category.
                        LoadItems(0)
                        SelectItem(CType(Archives.LookupList.SelectedItem, objBaseList).ID)
                    End If
                End If
            End Using
        End If
    End Sub

    Private Sub ItemName_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ItemName.TextChanged
        FormChanged = True
    End Sub

    ''' <summary>
    ''' Selects a class by position. An index at or past the end selects nothing, except that an
    ''' empty list starts a new class for users who can add.
    ''' </summary>
    Private Sub SelectItem(ByVal index As Integer)
        With ItemsList
            .ClearSelected()
            If (index < .Items.Count) Then
                .SelectedIndex = index
            ElseIf (.Items.Count = 0) AndAlso (AddButton.Visible) Then
                AddButton_Click(Nothing, Nothing)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Finds a class by ID. If several entries match, the last one wins. With no match, the first
    ''' class is selected.
    ''' </summary>
    Private Sub SelectItem(ByVal ID As String)
        Dim index As Integer = 0
        With ItemsList.Items
            For i As Integer = 0 To .Count - 1
                If (ID = CType(.Item(i), objBaseList).ID) Then index = i
            Next
        End With
        SelectItem(index)
    End Sub

    ''' <summary>
    ''' Runs before any navigation. For editors, it auto-saves attendance if enabled, then asks
    ''' about other pending edits. Yes returns SaveItem's result; No discards the edits through the
    ''' cancel path and returns True. For read-only users it always returns True.
    ''' </summary>
    Public Function CheckSave() As Boolean
        Dim OKforNext As Boolean = True
        Dim QuickEscape As Boolean = False
        If (SaveButton.Visible) Then
            CheckAutoSave()
            If (Me.ItemChanged) Then
                If AskToSaveChanges(If(ItemsList.SelectedItem Is Nothing, ItemName.Text, ItemsList.SelectedItem.ToString)) Then
                    OKforNext = SaveItem()
                Else
                    QuickEscape = True
                End If
            End If
        End If

        If QuickEscape Then Cancel_Button_Click(Nothing, Nothing)
        CheckSave = OKforNext
    End Function

#End Region
#Region " DATABASE CONVERSIONS "
    ''' <summary>
    ''' Gives one more than the highest Order among all classes, including inactive ones. Example:
    ''' orders 1, 3 and 2 give 4; no classes give 1.
    ''' </summary>
    Private Function NextOrder() As Integer
        NextOrder = 0
        For Each Item As objBaseList In MyItems()
            NextOrder = CInt(max(NextOrder, Item.Order))
        Next
        NextOrder += 1
    End Function
#End Region
#End Region

#Region " WIN TAB PAGES, ITEM CATEGORY LIST, ITEMS LIST INTERACTION MODULE STUFF "
    ''' <summary>
    ''' Switching tabs follows the same pending-changes check as the class list. Entering the Items
    ''' tab rebuilds the category lists, which also reloads the classes.
    ''' </summary>
    Private Sub WinTabPages_Click(ByVal sender As Object, ByVal e As EventArgs) Handles WinTabPages.Click
        Dim SelectedIndex As Integer
        With WinTabPages
            SelectedIndex = .SelectedIndex
            If ItemChanged Then .SelectedIndex = lastpage
            If CheckSave() Then
                .SelectedIndex = SelectedIndex
                lastpage = SelectedIndex
                If .SelectedTab.Equals(ItemsPage) Then LoadCategories()
            End If
        End With
    End Sub

    Private Sub EditCategoryList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditCategoryList.Click
        If CheckSave() Then
            EditMyCategories()
            LoadCategories()
        End If
    End Sub

    ''' <summary>
    ''' Changing the category filter is guarded like the class list. On success, the classes are
    ''' reloaded for the new filter and the first one is selected.
    ''' </summary>
    Private Sub SelectCategoryList_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SelectCategoryList.SelectedIndexChanged
        Dim SelectedIndex As Integer
        With SelectCategoryList
            If .Enabled Then
                .Enabled = False
                SelectedIndex = .SelectedIndex
                If ItemChanged Then .SelectedIndex = lastcategoryindex
                If CheckSave() Then
                    .SelectedIndex = SelectedIndex
                    lastcategoryindex = SelectedIndex
                    RemoveButton.Enabled = (.SelectedIndex >= 0)
                    If (.SelectedIndex >= 0) Then
                        LoadItems()
                        SelectItem(0)
                    End If
                    .Enabled = True
                Else
                    .Enabled = True
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Only a user change counts. Code that fills or sets the list disables it first.
    ''' </summary>
    Private Sub CategoriesList_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles CategoriesList.SelectedIndexChanged
        If CategoriesList.Enabled Then
            FormChanged = True
            Me.ItemCategoryChanged()
        End If
    End Sub

    Private Sub LoadCategories()
        StatusBarManager.Retrieving()
        Dim Categories As Collection = MyCategories()
        With CategoriesList.Items
            .Clear()
            ' The "(none)" entry has an empty ID, so index 0 stands for "no category" in SaveItem
            ' and DisplaySchedule.
            .Add(New objCategory(String.Empty, "(none)"))
            For Each ThisCategory As objCategory In Categories
                .Add(ThisCategory)
            Next
        End With
        With SelectCategoryList
            With .Items
                .Clear()
                ' The filter list starts with "ALL". Selecting index 0 below fires its change
                ' handler, which loads the classes.
                .Add("ALL")
                For Each Item As objBaseList In Categories
                    .Add(Item)
                Next
            End With
            .SelectedIndex = 0
        End With
        StatusBarManager.Clear()
    End Sub

    ''' <summary>
    ''' Rebuilds the class list from active classes under the current filter. A pending reorder is
    ''' applied first through ResetItems. A SelectCategory of 0 or more sets the filter first,
    ''' without triggering its handler.
    ''' </summary>
    Private Sub LoadItems(Optional ByVal SelectCategory As Integer = -1)
        StatusBarManager.Retrieving()
        If (ReorderedItems) Then
            ResetItems()
            ReorderedItems = False
        End If
        If SelectCategory >= 0 Then
            With SelectCategoryList
                .Enabled = False
                .SelectedIndex = SelectCategory
                .Enabled = True
            End With
        End If
        ' Index 0 ("ALL") shows every active class. Any other index shows only classes whose
        ' CategoryID matches the selected category's ID.
        Dim ShowItem As Boolean = SelectCategoryList.SelectedIndex = 0
        Dim CategoryID As String = String.Empty
        If Not ShowItem Then CategoryID = CType(SelectCategoryList.SelectedItem, objBaseList).ID
        With ItemsList
            .Enabled = False
            .Items.Clear()
            .BeginUpdate()
            With .Items
                For Each Item As objBaseGroup In MyItems()
                    If (Item.IsActive) Then
                        If ShowItem Then
                            .Add(Item)
                        ElseIf CType(Item, objREClass).CategoryID = CategoryID Then
                            .Add(Item)
                        End If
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
#End Region

#Region " INDIVIDUAL LISTS "
#Region " EDIT STUFF "
    ''' <summary>
    ''' Toggles name-edit mode. "Edit" turns on single selection and the remove buttons after
    ''' pending changes are settled. "Done" leaves through DisplayItem, which resets the mode and
    ''' reloads the names.
    ''' </summary>
    Private Sub EditNames1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EditNames1.Click
        Select Case EditNames1.Text
            Case "Edit"
                If CheckSave() Then
                    EditNames1.Text = "Done"
                    Names1List.SelectionMode = SelectionMode.One
                    RemoveName1Button.Visible = True
                    RemoveAllNames1Button.Visible = True
                End If
            Case "Done"
                DisplayItem()
        End Select
    End Sub

    Private Sub EditNames1_Reset()
        With EditNames1
            .Text = "Edit"
            ' The button shows only when it is enabled (editors) and there are names to edit.
            .Visible = CBool(.Enabled AndAlso Names1List.Items.Count > 0)
        End With
        With Names1List
            .ClearSelected()
            ' Restores the selection mode saved in the constructor, so read-only users stay at
            ' None.
            .SelectionMode = CType(.Tag, SelectionMode)
        End With
        RemoveName1Button.Visible = False
        RemoveAllNames1Button.Visible = False
    End Sub

    Private Sub RemoveName1Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RemoveName1Button.Click
        If Names1List.SelectedIndex >= 0 Then
            Dim Person As objIndividual = CType(Names1List.SelectedItem, objIndividual)
            If MsgBox("Remove?", MsgBoxStyle.YesNo, Person.Name) = MsgBoxResult.Yes Then
                ' Answering Yes keeps the enrollment's history through Remove. No erases it
                ' through Delete. Both use the end date from MyAssignmentEndDate.
                Dim KeepHistory As Boolean = (MsgBox("Save history?", MsgBoxStyle.YesNo, Person.Name) = MsgBoxResult.Yes)
                StatusBarManager.Updating()
                Dim ClassID As String = CType(ItemsList.SelectedItem, objBaseGroup).ID
                Dim EndDate As Date = MyAssignmentEndDate(CType(ItemsList.SelectedItem, objREClass))
                With CType(MyName1Assignments(Person)(ClassID), objAssignment)
                    If (KeepHistory) Then
                        .Remove(EndDate)
                    Else
                        .Delete(EndDate)
                    End If
                End With
                StatusBarManager.Clear()
            End If
            ' The class is redisplayed even if the removal was declined, which also leaves
            ' name-edit mode.
            DisplayItem()
        End If
    End Sub

    Private Sub RemoveAllNames1Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RemoveAllNames1Button.Click
        If MsgBox("Remove all?", MsgBoxStyle.YesNo, Names1Label.Text) = MsgBoxResult.Yes Then
            Dim KeepHistory As Boolean = (MsgBox("Save history?", MsgBoxStyle.YesNo, Names1Label.Text) = MsgBoxResult.Yes)
            StatusBarManager.Updating()
            Dim ClassID As String = CType(ItemsList.SelectedItem, objBaseGroup).ID
            Dim EndDate As Date = MyAssignmentEndDate(CType(ItemsList.SelectedItem, objREClass))
            ' Every listed student's enrollment in the class is ended the same way. DisplayItem
            ' then rebuilds the now shorter lists.
            For Each Person As objIndividual In Names1List.Items
                With CType(MyName1Assignments(Person)(ClassID), objAssignment)
                    If (KeepHistory) Then
                        .Remove(EndDate)
                    Else
                        .Delete(EndDate)
                    End If
                End With
            Next
            StatusBarManager.Clear()
        End If
        DisplayItem()
    End Sub

    ''' <summary>
    ''' Same as the student editor, but for the teacher list.
    ''' </summary>
    Private Sub EditNames2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditNames2.Click
        Select Case EditNames2.Text
            Case "Edit"
                If CheckSave() Then
                    EditNames2.Text = "Done"
                    Names2List.SelectionMode = SelectionMode.One
                    RemoveName2Button.Visible = True
                    RemoveAllNames2Button.Visible = True
                End If
            Case "Done"
                DisplayItem()
        End Select
    End Sub

    Private Sub EditNames2_Reset()
        With EditNames2
            .Text = "Edit"
            .Visible = CBool(.Enabled AndAlso Names2List.Items.Count > 0)
        End With
        With Names2List
            .ClearSelected()
            .SelectionMode = CType(.Tag, SelectionMode)
        End With
        RemoveName2Button.Visible = False
        RemoveAllNames2Button.Visible = False
    End Sub

    ''' <summary>
    ''' Removes one teacher's assignment to the class. History is kept or erased by the same
    ''' two-step prompt as for students.
    ''' </summary>
    Private Sub RemoveName2Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveName2Button.Click
        If Names2List.SelectedIndex >= 0 Then
            Dim Person As objIndividual = CType(Names2List.SelectedItem, objIndividual)
            If MsgBox("Remove?", MsgBoxStyle.YesNo, Person.Name) = MsgBoxResult.Yes Then
                Dim KeepHistory As Boolean = (MsgBox("Save history?", MsgBoxStyle.YesNo, Person.Name) = MsgBoxResult.Yes)
                StatusBarManager.Updating()
                Dim ClassID As String = CType(ItemsList.SelectedItem, objBaseGroup).ID
                Dim EndDate As Date = MyAssignmentEndDate(CType(ItemsList.SelectedItem, objREClass))
                With CType(MyName2Assignments(Person)(ClassID), objAssignment)
                    If (KeepHistory) Then
                        .Remove(EndDate)
                    Else
                        .Delete(EndDate)
                    End If
                End With
                StatusBarManager.Clear()
            End If
            DisplayItem()
        End If
    End Sub

    ''' <summary>
    ''' Ends every listed teacher's assignment to the selected class, then redisplays the class.
    ''' </summary>
    Private Sub RemoveAllNames2Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RemoveAllNames2Button.Click
        If MsgBox("Remove all?", MsgBoxStyle.YesNo, Names2Label.Text) = MsgBoxResult.Yes Then
            Dim KeepHistory As Boolean = (MsgBox("Save history?", MsgBoxStyle.YesNo, Names2Label.Text) = MsgBoxResult.Yes)
            StatusBarManager.Updating()
            Dim ClassID As String = CType(ItemsList.SelectedItem, objBaseGroup).ID
            Dim EndDate As Date = MyAssignmentEndDate(CType(ItemsList.SelectedItem, objREClass))
            For Each Person As objIndividual In Names2List.Items
                With CType(MyName2Assignments(Person)(ClassID), objAssignment)
                    If (KeepHistory) Then
                        .Remove(EndDate)
                    Else
                        .Delete(EndDate)
                    End If
                End With
            Next
            StatusBarManager.Clear()
        End If
        DisplayItem()
    End Sub
#End Region
#End Region

#Region " PRIVATE MODULE DATA "
    ''' <summary>
    ''' The date whose ticks are on screen. SaveAttendance writes to it, and a refused date change
    ''' goes back to it.
    ''' </summary>
    Private LastDateSelectedIndex As Integer
    Private AttendanceFormChanged As Boolean = False
    ''' <summary>
    ''' Working copy of the selected class's schedule. It is stored only by SaveSchedule.
    ''' </summary>
    Private ThisSchedule As objSchedule = Nothing
    Private lastpage As Integer = 0
    ''' <summary>
    ''' Last accepted filter and class indexes. The handlers move back to them while a save prompt
    ''' is pending.
    ''' </summary>
    Private lastcategoryindex As Integer = -1
    Private lastitemindex As Integer = -1
    ''' <summary>
    ''' Set by edits to the name, category or schedule. Attendance ticks use AttendanceFormChanged
    ''' instead.
    ''' </summary>
    Private FormChanged As Boolean = False
    ''' <summary>
    ''' Set after order changes, additions, removals and restores, so the next LoadItems or form
    ''' close calls ResetItems.
    ''' </summary>
    Private ReorderedItems As Boolean = False
    ''' <summary>
    ''' True while an unsaved new class is being entered. SaveItem then creates the class instead of
    ''' updating the selected one.
    ''' </summary>
    Private NewItem As Boolean = False
    Private CanRestore As Boolean = False
#End Region
End Class
