' Runs the administrative maintenance commands, each chosen by a mode string that comes from a
' menu item's Text or from a direct call. RE covers class enrollment resets, grade advancement and
' class category editing, and Membership covers the interest, skill, position, group, volunteering
' and affiliation lists. Each command shows a dialog, then writes its changes to
' Databases.Households between BeginUpdate and EndUpdate while StatusBarManager reports progress,
' and clears the status bar at the end. The category editors share one pattern: flag every stored
' category deleted, reactivate and renumber the ones still listed, store the deletions, reload,
' then blank any CategoryID that no longer resolves. Option Compare Text makes every string
' comparison here case-insensitive, including the mode names and grade codes.
Option Compare Text

Public Class DataMaintenance
   ''' <summary>
   ''' Event-handler form: the clicked control's Text is read through late binding and used as the
   ''' mode, so the menu caption must match one of the Case strings in Admin_RE.
   ''' </summary>
   Public Shared Sub RE(ByVal sender As Object,
                        ByVal e As System.EventArgs)
       Admin_RE(sender.text)
   End Sub
   ''' <summary>
   ''' Lets code run a command by passing its mode name directly, with the same result as clicking
   ''' the matching menu item.
   ''' </summary>
   Public Shared Sub RE(ByVal mode As String)
       Admin_RE(mode)
   End Sub

   ''' <summary>
   ''' Handles the three mode names below. Any other mode does nothing except clear the status bar.
   ''' </summary>
   Private Shared Sub Admin_RE(ByVal mode As String)
       Dim objREList As Collection
       Dim i As Integer
       Dim oldClass As objREClass
       Dim household As objHousehold
       Dim individual As objIndividual

       ' Because of Option Compare Text, a mode such as "advance grade levels" matches regardless
       ' of case.
       Select Case mode
           Case "Reset Class Enrollments"
               objREList = Nothing
               ' Multi-select picker over all classes with only an OK button. The category list
               ' below lets the user filter what is shown.
               Using frmSelectList As New FormSelectList("Reset Class Enrollments", "Select class(es) to reset", MultiSelectModes.MULTIPLE, SelectButtons.OK, "")
                   With frmSelectList
                       .SelectItems = Databases.Households.Classes
                       With .SelectCategoryList
                           .Visible = True
                           With .Items
                               .Clear()
                               ' "ALL" is inserted before the real categories so that index 0,
                               ' selected below, starts the picker unfiltered.
                               .Add("ALL")
                               For Each item As objBaseList In Databases.Households.ClassCategories
                                   .Add(item)
                               Next item
                           End With
                           .SelectedIndex = 0
                       End With
                       ' Cancelling leaves through Exit Sub, so nothing is changed and
                       ' StatusBarManager.Clear at the end is skipped. The Using block still
                       ' disposes the form.
                       If .ShowDialog = DialogResult.Cancel Then
                           Exit Sub
                       End If
                       objREList = New Collection
                       With .SelectList
                           ' i counts items in step with the For Each, so GetItemChecked(i) tests
                           ' the same item that objListItem holds. Only checked items are
                           ' collected.
                           i = 0
                           For Each objListItem In .Items
                               If .GetItemChecked(i) Then
                                   objREList.Add(objListItem)
                               End If
                               i += 1
                           Next
                       End With

                   End With
               End Using
               StatusBarManager.Updating()
               ' One progress step per selected class. If nothing was checked, the loop body never
               ' runs and only the reload below happens.
               StatusBarManager.Maximum = objREList.Count
               Databases.Households.BeginUpdate()
               ' A class is reset by creating a fresh class and removing the old one. Only Name
               ' and Order are copied across, so everything else held by the old class object is
               ' not carried to the new one.
               For Each oldClass In objREList
                   With Databases.Households.NewClass
                       .Name = oldClass.Name
                       .Order = oldClass.Order
                       .Update()
                   End With
                   Databases.Households.RemoveClass(oldClass)
                   StatusBarManager.Advance()
               Next
               Databases.Households.EndUpdate()
               ' Runs after EndUpdate so the in-memory class list is rebuilt from the added and
               ' removed records.
               Databases.Households.ResetClasses()

           Case "Advance Grade Levels"
               ' DefaultButton2 makes No the default, so pressing Enter by mistake does not
               ' advance every grade.
               If MsgBox("Advance grade levels?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, mode) = MsgBoxResult.Yes Then
                   StatusBarManager.Updating()
                   ' The progress maximum is the household count, matching the single Advance call
                   ' per household below.
                   StatusBarManager.Maximum = Databases.Households.Count
                   Databases.Households.BeginUpdate()
                   For Each household In Databases.Households.Records
                       With household
                           ' Primary children are advanced whenever their grade is not blank. Len
                           ' returns 0 for an empty grade, which converts to False and skips the
                           ' individual.
                           For Each individual In .PrimaryChildren
                               With individual
                                   If Len(.Grade) Then
                                       .Grade = NextGrade(.Grade)
                                       .Update()
                                   End If
                               End With
                           Next
                           ' Among congregants, only minors with a non-blank grade are advanced,
                           ' and each one changed is saved at once with Update.
                           For Each individual In .Congregants
                               With individual
                                   If .IsMinor Then
                                       If Len(.Grade) Then
                                           .Grade = NextGrade(.Grade)
                                           .Update()
                                       End If
                                   End If
                               End With
                           Next


                       End With
                       StatusBarManager.Advance()
                   Next
                   Databases.Households.EndUpdate()
               End If

           Case "Edit Class Categories List"
               Dim objClasses = Databases.Households.ClassCategories
               Dim newClass As objClassCategory
               Dim deletedClass As objClassCategory
               Dim clsREact As objREClass
               ' The dialog edits the live category objects. OK and Yes both save; No discards by
               ' reloading.
               Using frmList As New FormEditNames("Class Categories", objClasses, NamesListTypes.CLASSCATEGORY, False)
                   With frmList
                       Select Case .ShowDialog
                           Case DialogResult.OK, DialogResult.Yes
                               StatusBarManager.Updating()
                               ' Every existing category is first flagged deleted with Order 0.
                               ' Only entries still in the dialog's list are reactivated below, so
                               ' anything the user removed keeps the deleted flag.
                               For Each objClass In objClasses
                                   newClass = objClass
                                   With newClass
                                       .IsDeleted = True
                                       .Order = 0
                                   End With
                               Next

                               Databases.Households.BeginUpdate()
                               ' Taken once before the edits and reused both for the schedule push
                               ' and for the orphan cleanup after the reload.
                               Dim objActiveClasses As Collection = Databases.Households.ActiveClasses
                               i = 0
                               ' Order is the 1-based position in the edited list. For example,
                               ' the third listed category gets Order 3, whatever its earlier
                               ' order was.
                               For Each objClass In .NamesList.Items
                                   newClass = objClass
                                   With newClass
                                       .IsActive = True
                                       i += 1
                                       .Order = i
                                       Dim newSchedule As objSchedule = .Schedule
                                       ' A changed schedule is copied to every active class in
                                       ' this category. A schedule of none is never pushed down. A new category has
                                       ' no ID, and no class, until its Update below.
                                       If newSchedule.Changed AndAlso Not newSchedule.IsNone Then
                                           ' Each active class whose CategoryID equals this
                                           ' category's ID gets a copy of the schedule, is
                                           ' refreshed and saved. The .ID <> "" test keeps a new
                                           ' category from matching classes that have no category.
                                           For Each clsREact In objActiveClasses
                                               If clsREact.CategoryID = .ID AndAlso .ID <> "" Then
                                                   newSchedule.CopyTo(clsREact.Schedule)
                                                   clsREact.Schedule.Refresh()
                                                   clsREact.Update()
                                                   ' When the schedule's date range moved, the class's
                                                   ' recorded attendance is cleared as well as its
                                                   ' schedule being replaced.
                                                   If newSchedule.RangeChanged Then
                                                       Databases.Households.ClearAttendance(clsREact)
                                                   End If
                                               End If
                                           Next clsREact
                                       End If
                                       ' Saves the category with its new Order and active state.
                                       ' For a new category, this is the point at which it gets
                                       ' its ID.
                                       .Update()
                                   End With
                               Next
                               ' Loops over the original collection, so entries dropped from the
                               ' dialog list are reached here. Only entries still flagged
                               ' IsDeleted are written.
                               For Each deletedClass In objClasses
                                   With deletedClass
                                       If .IsDeleted Then .Update()
                                   End With
                               Next
                               ' Reloading and then re-reading ClassCategories means the Contains
                               ' check below runs against the categories as stored, not the
                               ' pre-edit collection.
                               Databases.Households.ResetClassCategories()
                               objClasses = Databases.Households.ClassCategories
                               ' any classes which have categories that were deleted reset categoryID to nothing
                               For Each clsREact In objActiveClasses
                                   With clsREact
                                       If .CategoryID <> "" Then
                                           ' Looked up by CategoryID, so a class whose category
                                           ' was just deleted is detached and saved with an empty
                                           ' CategoryID.
                                           If Not objClasses.Contains(.CategoryID) Then
                                               .CategoryID = ""
                                               .Update()
                                           End If
                                       End If
                                   End With
                               Next
                               Databases.Households.EndUpdate()
                           Case DialogResult.No
                               ' Declined edits are not written. The categories are reloaded
                               ' instead.
                               Databases.Households.ResetClassCategories()
                       End Select
                   End With
               End Using
       End Select
       ' Reached by every path except a cancelled enrollment reset, including a No answer to the
       ' grade prompt, where the status bar was never started.
       StatusBarManager.Clear()
   End Sub
   ''' <summary>
   ''' Returns the grade that follows the given one. K goes to 1, and 1 through 11 go up by one. H1,
   ''' H2 and H3 go to 10, 11 and 12. H4, 12 and ** give a blank grade, which the Len checks in
   ''' Admin_RE then skip on later runs. Anything else is returned unchanged. Example: "H2" gives
   ''' "11".
   ''' </summary>
   Private Shared Function NextGrade(ByVal Grade As String) As String
       Select Case Trim(Grade)
           Case "K", "k"
               Return "1"
           Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11"
               ' Str puts a leading space before a positive number, so Trim is needed. For
               ' example, "7" gives " 8" from Str and "8" after Trim.
               Return Trim(Str(CInt(Grade) + 1))
           Case "H1", "h1"
               Return "10"
           Case "H2", "h2"
               Return "11"
           Case "H3", "h3"
               Return "12"
           Case "H4", "h4", "12", "**"
               Return ""
           Case Else
               Return Grade
       End Select
   End Function
   Public Shared Sub Membership(ByVal sender As Object,
                                ByVal e As System.EventArgs)
       Admin_Membership(sender.text)
   End Sub
   ''' <summary>
   ''' ViewOnly is used only by the "Edit Position Names" command and is ignored by the others.
   ''' </summary>
   Public Shared Sub Membership(ByVal mode As String, Optional ByVal ViewOnly As Boolean = False)
       Admin_Membership(mode, ViewOnly)
   End Sub

   ''' <summary>
   ''' Dispatches the list-maintenance commands by mode name. Unmatched modes only clear the status
   ''' bar.
   ''' </summary>
   Private Shared Sub Admin_Membership(ByVal mode As String, Optional ByVal ViewOnly As Boolean = False)
       Select Case mode
           Case "Edit Interests List"
               Dim i As Integer
               Using frmListItem As New FormEditNames("Interests", Databases.Households.Interests, NamesListTypes.NAMEENTRY, False)
                   With frmListItem
                       Select Case .ShowDialog
                           ' Yes saves the edited list and also remaps every congregant's interest
                           ' bits to the new order. OK saves the list without touching anyone's
                           ' bits.
                           Case DialogResult.Yes
                               ' With no interests stored before the edit, there are no bits to
                               ' remap, so only the list is replaced.
                               If Databases.Households.Interests.Count > 0 Then
                                   StatusBarManager.Updating()
                                   StatusBarManager.Maximum = Databases.Households.Count
                                   ' iintrs(k) holds the Index of the entry now at position k.
                                   ' Index is treated as 1-based, so bit k of the new set copies
                                   ' old bit Index-1. For example, a new list of entries with
                                   ' Index 3 then 1 gives new bit 0 from old bit 2 and new bit 1
                                   ' from old bit 0.
                                   Dim iintrs(.NamesList.Items.Count - 1) As Integer
                                   i = 0
                                   For Each nameEntry As objNameEntry In .NamesList.Items
                                       iintrs(i) = nameEntry.Index
                                       i += 1
                                   Next
                                   Databases.Households.BeginUpdate()
                                   For Each household As objHousehold In Databases.Households.Records
                                       For Each individual As objIndividual In household.Congregants
                                           With individual
                                               ' Congregants whose interest set Check.IsEmpty
                                               ' reports as empty keep their value and are not
                                               ' saved.
                                               If Not Check.IsEmpty(.Interests) Then
                                                   ' The rebuilt set is 64 bits wide, so the remap
                                                   ' supports at most 64 list entries. Bits beyond the
                                                   ' new list's length stay False, and bits of removed
                                                   ' entries are dropped.
                                                   Dim intrs As New BitArray(64)
                                                   For i = 0 To UBound(iintrs)
                                                       intrs(i) = .Interests(iintrs(i) - 1)
                                                   Next
                                                   .Interests = intrs
                                                   .Update()
                                               End If

                                           End With

                                       Next
                                       ' Advances once per household to match the Maximum set from
                                       ' the household count.
                                       StatusBarManager.Advance()
                                   Next
                                   Databases.Households.EndUpdate()
                                   Erase iintrs
                               Else
                                   StatusBarManager.Updating()
                               End If
                               ' The list is replaced and saved on both the Yes and OK paths,
                               ' after any remapping, so the stored bits and list order line up.
                               Databases.Households.ReplaceList(Databases.Households.Interests, .NamesList.Items)
                               Databases.Households.UpdateList(Database_Households.Lists.INTERESTS)
                           Case DialogResult.OK
                               StatusBarManager.Updating()
                               Databases.Households.ReplaceList(Databases.Households.Interests, .NamesList.Items)
                               Databases.Households.UpdateList(Database_Households.Lists.INTERESTS)
                           Case DialogResult.No
                               ' No reloads all lists from storage, discarding the dialog's
                               ' changes.
                               Databases.Households.LoadLists()
                       End Select
                   End With
               End Using
           Case "Edit Skills List"
               Dim i As Integer
               Using frmListItem As New FormEditNames("Skills", Databases.Households.Skills, NamesListTypes.NAMEENTRY, False)
                   With frmListItem
                       Select Case .ShowDialog
                           ' Same remap as for interests, applied to the skills bit set: Yes
                           ' remaps and saves each congregant's skills, and OK only saves the
                           ' list.
                           Case DialogResult.Yes
                               If Databases.Households.Skills.Count > 0 Then
                                   StatusBarManager.Updating()
                                   StatusBarManager.Maximum = Databases.Households.Count
                                   ' iSkls(k) is the 1-based Index of the skill now at position k,
                                   ' read as old bit Index-1 in the loop below.
                                   Dim iSkls(.NamesList.Items.Count - 1) As Integer
                                   i = 0
                                   For Each nameEntry As objNameEntry In .NamesList.Items
                                       iSkls(i) = nameEntry.Index
                                       i += 1
                                   Next
                                   Databases.Households.BeginUpdate()
                                   For Each household As objHousehold In Databases.Households.Records
                                       For Each individual As objIndividual In household.Congregants
                                           With individual
                                               If Not Check.IsEmpty(.Skills) Then
                                                   Dim skls As New BitArray(64)
                                                   For i = 0 To UBound(iSkls)
                                                       skls(i) = .Skills(iSkls(i) - 1)
                                                   Next
                                                   .Skills = skls
                                                   .Update()
                                               End If

                                           End With
                                       Next
                                       StatusBarManager.Advance()
                                   Next
                                   Databases.Households.EndUpdate()
                                   Erase iSkls
                               Else
                                   StatusBarManager.Updating()
                               End If
                               Databases.Households.ReplaceList(Databases.Households.Skills, .NamesList.Items)
                               Databases.Households.UpdateList(Database_Households.Lists.SKILLS)
                           Case DialogResult.OK
                               StatusBarManager.Updating()
                               Databases.Households.ReplaceList(Databases.Households.Skills, .NamesList.Items)
                               Databases.Households.UpdateList(Database_Households.Lists.SKILLS)
                           Case DialogResult.No
                               Databases.Households.LoadLists()
                       End Select
                   End With
               End Using
           Case "Edit Position Names"
               ' This form starts empty and is filled from the Positions array. ViewOnly is passed
               ' straight to the form.
               Using frmListItem As New FormEditNames("Positions",
                                                      ViewOnly)
                   With frmListItem
                       With .NamesList.Items
                           ' Slot 0 of Positions is kept as a blank entry, so it is removed from
                           ' the editable items after copying.
                           .AddRange(Databases.Households.Positions)
                           .RemoveAt(0)
                       End With
                       Select Case .ShowDialog
                           Case DialogResult.OK, DialogResult.Yes
                               StatusBarManager.Updating()
                               With .NamesList.Items
                                   ' ReDim to .Count gives Count+1 slots. The names go into slots
                                   ' 1 through Count, and slot 0 is set back to blank. For
                                   ' example, three names give "", a, b, c.
                                   ReDim Databases.Households.Positions(.Count)
                                   If .Count > 0 Then .CopyTo(Databases.Households.Positions, 1)
                                   Databases.Households.Positions(0) = ""
                                   Databases.Households.UpdateList(Database_Households.Lists.POSITIONS)
                               End With
                           Case DialogResult.No
                               ' Declining reloads the stored lists, so the Positions array is
                               ' restored.
                               Databases.Households.LoadLists()
                       End Select
                   End With
               End Using
           Case "Edit Group Categories List"
               Dim objGroups = Databases.Households.GroupCategories
               Dim i As Integer
               Using frmList As New FormEditNames("Group Categories", objGroups, NamesListTypes.GROUPCATEGORY, False)
                   With frmList
                       Select Case .ShowDialog
                           Case DialogResult.OK, DialogResult.Yes
                               StatusBarManager.Updating()
                               Dim newGroup As objCategory
                               ' Every stored group category is flagged deleted with Order 0, and
                               ' only those still in the dialog list are reactivated in the next
                               ' loop.
                               For Each objGroup In objGroups
                                   newGroup = objGroup
                                   With newGroup
                                       .IsDeleted = True
                                       .Order = 0
                                   End With
                               Next
                               Dim deletedGroup As objCategory
                               Dim NewActiveGroup As objCategory
                               Databases.Households.BeginUpdate()
                               i = 0
                               ' Listed categories are activated, numbered 1, 2, 3… in list order
                               ' and saved one by one.
                               For Each objGroup In .NamesList.Items
                                   NewActiveGroup = objGroup
                                   With NewActiveGroup
                                       .IsActive = True
                                       i += 1
                                       .Order = i
                                       .Update()
                                   End With
                               Next
                               ' Walks the pre-edit collection so that removed categories, still
                               ' flagged IsDeleted, have their deletion stored.
                               For Each objCat In objGroups
                                   deletedGroup = objCat
                                   With deletedGroup
                                       If .IsDeleted Then .Update()
                                   End With
                               Next
                               ' Reloading before the check means Contains sees only the
                               ' categories that survived the edit.
                               Databases.Households.ResetGroupCategories()
                               objGroups = Databases.Households.GroupCategories()
                               ' any groups which have categories that were deleted reset categoryID to nothing
                               For Each objGroup As objBaseGroup In Databases.Households.Groups
                                   With objGroup
                                       If .CategoryID <> "" Then
                                           If Not objGroups.Contains(.CategoryID) Then
                                               .CategoryID = ""
                                               .Update()
                                           End If
                                       End If
                                   End With
                               Next
                               Databases.Households.EndUpdate()
                           Case DialogResult.No
                               ' Changes are discarded by reloading the group categories.
                               Databases.Households.ResetGroupCategories()
                       End Select
                   End With
               End Using
           Case "Edit Volunteering Categories List"
               Dim objVolunteer = Databases.Households.VolunteeringCategories()
               Dim i As Integer
               Using frmList As New FormEditNames("Volunteering Categories", objVolunteer, NamesListTypes.VOLUNTEERINGCATEGORY, False)
                   With frmList
                       Select Case .ShowDialog
                           Case DialogResult.OK, DialogResult.Yes
                               StatusBarManager.Updating()
                               Dim newEvent As objCategory
                               ' Same flag, reactivate and renumber steps as the group categories,
                               ' applied to the volunteering categories.
                               For Each objEvent In objVolunteer
                                   newEvent = objEvent
                                   With newEvent
                                       .IsDeleted = True
                                       .Order = 0
                                   End With
                               Next
                               Dim deletedEvent As objCategory
                               Dim NewActiveEvent As objCategory
                               Databases.Households.BeginUpdate()
                               i = 0
                               ' Position in the edited list becomes Order, starting at 1, and
                               ' each entry is saved active.
                               For Each objEvent In .NamesList.Items
                                   NewActiveEvent = objEvent
                                   With NewActiveEvent
                                       .IsActive = True
                                       i += 1
                                       .Order = i
                                       .Update()
                                   End With
                               Next
                               ' Removed volunteering categories keep the deleted flag and are
                               ' written here.
                               For Each objVolunteerType In objVolunteer
                                   deletedEvent = objVolunteerType
                                   With deletedEvent
                                       If .IsDeleted Then .Update()
                                   End With
                               Next
                               ' The reload must come before the loop below so that Contains
                               ' checks the surviving categories.
                               Databases.Households.ResetVolunteeringCategories()
                               objVolunteer = Databases.Households.VolunteeringCategories()
                               ' any groups which have categories that were deleted reset categoryID to nothing
                               For Each objVolunteering As objBaseGroup In Databases.Households.Volunteering
                                   With objVolunteering
                                       If .CategoryID <> "" Then
                                           If Not objVolunteer.Contains(.CategoryID) Then
                                               .CategoryID = ""
                                               .Update()
                                           End If
                                       End If
                                   End With
                               Next
                               Databases.Households.EndUpdate()
                           Case DialogResult.No
                               ' Declining reloads the volunteering categories instead of saving.
                               Databases.Households.ResetVolunteeringCategories()
                       End Select
                   End With
               End Using
           Case "Edit Affiliation Types"
               Dim objTypes = Databases.Households.AffiliationTypes()
               Dim i As Integer
               Using frmList As New FormEditNames("Custom Affiliation Types", objTypes, NamesListTypes.AFFILIATIONTYPE, False)
                   With frmList
                       Select Case .ShowDialog
                           Case DialogResult.OK, DialogResult.Yes
                               StatusBarManager.Updating()
                               ' Only types with CanEdit set are flagged for deletion. Built-in
                               ' types are left as they are and can never be deleted by this
                               ' command.
                               For Each aTypeToRemove As objAffiliationType In objTypes
                                   With aTypeToRemove
                                       If .CanEdit Then
                                           .IsDeleted = True
                                           .Order = 0
                                       End If
                                   End With
                               Next

                               Databases.Households.BeginUpdate()
                               i = 0
                               ' Listed types are activated and numbered from 1 in list order,
                               ' then saved.
                               For Each aTypeToActivate As objAffiliationType In .NamesList.Items
                                   With aTypeToActivate
                                       .IsActive = True
                                       i += 1
                                       .Order = i
                                       .Update()
                                   End With
                               Next
                               For Each aTypeToDelete As objAffiliationType In objTypes
                                   With aTypeToDelete
                                       ' Handles each editable type still flagged deleted.
                                       ' Individuals holding its ID are fetched before the Update
                                       ' that stores the deletion.
                                       If .CanEdit AndAlso .IsDeleted Then
                                           Dim objIndividuals As Collection = Databases.Households.GetIndividuals(.ID)
                                           .Update()
                                           If objIndividuals.Count > 0 Then
                                               ' Collects the active congregant types as
                                               ' replacement choices in a fixed 26-slot array. cc
                                               ' ends as the last filled index, and ReDim Preserve
                                               ' trims the array to cc+1 entries.
                                               Dim allAfTypes(25) As objAffiliationType
                                               Dim cc As Integer = -1
                                               For Each aType As objAffiliationType In objTypes
                                                   With aType
                                                       If .IsActive And .IsCongregantType Then
                                                           cc += 1
                                                           allAfTypes(cc) = aType
                                                       End If
                                                   End With
                                               Next
                                               ReDim Preserve allAfTypes(cc)
                                               Dim replaceTypeID As String
                                               Using frmList2 As New formSimpleSelectList("Replace " & aTypeToDelete.Name & " with", allAfTypes,
                                                                                          False)
                                                   With frmList2
                                                       ' Hiding Cancel forces a choice. The first selected
                                                       ' item's ID becomes the replacement for every
                                                       ' affected individual.
                                                       .ButtonCancel.Hide()
                                                       .ShowDialog()
                                                       replaceTypeID = CType(.SelectList.SelectedItems(0), objAffiliationType).ID
                                                   End With
                                               End Using
                                               For Each individual As objIndividual In objIndividuals
                                                   With individual
                                                       ' Each individual that held the deleted type is
                                                       ' moved to the chosen type and saved.
                                                       .AffiliationType = replaceTypeID
                                                       .Update()
                                                   End With
                                               Next
                                               ' Households are reset once per deleted type that
                                               ' had individuals, after all of them are updated.
                                               Databases.Households.ResetAllHouseholds()
                                           End If
                                       End If
                                   End With
                               Next
                               ' The types are reloaded inside the update block, before EndUpdate,
                               ' unlike the other category editors.
                               Databases.Households.ResetAffiliationTypes()
                               Databases.Households.EndUpdate()
                           Case DialogResult.No
                               ' Declining reloads the affiliation types without saving.
                               Databases.Households.ResetAffiliationTypes()
                       End Select
                   End With
               End Using

       End Select
       ' Runs for every Membership mode, including the No branches, which never started the status
       ' bar.
       StatusBarManager.Clear()
   End Sub

End Class
