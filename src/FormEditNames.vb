' Runs a dialog that edits a list of named items of one kind (name entries, affiliation types,
' class, group or volunteering categories, or plain strings), shown in a list box. The typed
' constructor loads the list and sets a length limit, and the buttons add, rename, remove, reorder
' or sort entries. Every edit sets Changed, and reordering, removal and sorting also set
' OrderChanged. Save and Close turn these flags into the DialogResult the caller reads: Yes for an
' order change, OK for other changes, No when the user discards changes, and Cancel when nothing
' changed.
Option Compare Text
Public Class FormEditNames

#Region "Properties"

  ''' <summary>
  ''' Set by every add, rename, remove, move, sort or schedule edit; Close_Click only prompts to
  ''' save when this is set and the form is editable.
  ''' </summary>
  Private Changed As Boolean = False
  ''' <summary>
  ''' Takes priority in Save_Click, so any reorder, sort or removal returns Yes instead of OK.
  ''' </summary>
  Private OrderChanged As Boolean = False
  Private SortList As Boolean = False
  ''' <summary>
  ''' Set only by the typed constructor; Add_Click checks it for every type except OTHER.
  ''' </summary>
  Private MaximumListLength As Integer
  '
  Private AffiliationTypes As Collection
  ''' <summary>
  ''' Stays OTHER for the title-only constructor, where added items are plain strings.
  ''' </summary>
  Private ItemType As NamesListTypes = NamesListTypes.OTHER

#End Region 'Properties

#Region "Initialization"

  Public Sub New(ByVal Title As String,
                 Optional ByVal ViewOnly As Boolean = False)
    MyBase.New()
    _New(Title, ViewOnly)
  End Sub

  Public Sub New(ByVal Title As String, ByVal List As Collection, ByVal ThisItemType As NamesListTypes,
                 Optional ByVal ViewOnly As Boolean = False)
    MyBase.New()
    ' Must be assigned before _New, because _New hides Rename when the type is OTHER.
    ItemType = ThisItemType
    _New(Title, ViewOnly)
    'Initialize specific to list type
    Select Case ItemType
      Case NamesListTypes.NAMEENTRY
        MaximumListLength = 64
        For Each item As objNameEntry In List
          NamesList.Items.Add(item)
        Next
      ' Only editable affiliation types are shown, the limit is 23, and the Sort button is hidden
      ' for this type.
      Case NamesListTypes.AFFILIATIONTYPE
        NamesList.DisplayMember = "Name_ID"
        MaximumListLength = 23
        AffiliationTypes = List
        For Each item As objAffiliationType In List
          If item.CanEdit Then NamesList.Items.Add(item)
        Next
        SortButton.Visible = False
      Case NamesListTypes.CLASSCATEGORY
        MaximumListLength = 64
        For Each item As objClassCategory In List
          NamesList.Items.Add(item)
        Next
        ' _New hides this button first, so it has to be shown here, after _New, and only for class
        ' categories.
        EditScheduleButton.Visible = True
      Case Else
        MaximumListLength = 64
        For Each item As objCategory In List
          NamesList.Items.Add(item)
        Next
    End Select
  End Sub
  '
  Private Sub _New(ByVal Title As String, ByVal ViewOnly As Boolean)
    'Call the Windows Form Designer generated code
    InitializeComponent()
    '
    Text = Title
    ' Hidden by default; only the class-category branch of the constructor shows it again.
    EditScheduleButton.Visible = False
    If ViewOnly Then
      SaveButton.Visible = False
      AddButton.Visible = False
      RenameButton.Visible = False
      RemoveButton.Visible = False
      SortButton.Visible = False
      MoveUpButton.Visible = False
      MoveDownButton.Visible = False
      '
    Else
      ' In editable OTHER mode Rename is hidden and Remove is moved into its slot, so no gap
      ' appears.
      If ItemType = NamesListTypes.OTHER Then
        RenameButton.Visible = False
        RemoveButton.Left = RenameButton.Left
      End If
    End If
  End Sub

  Private Sub FormEditNames_Shown(ByVal sender As System.Object,
                                  ByVal e As System.EventArgs) Handles Me.Shown
    ' Selecting index 0 below raises SelectedIndexChanged, which re-enables these buttons; an
    ' empty list leaves them disabled.
    RenameButton.Enabled = False
    RemoveButton.Enabled = False
    MoveUpButton.Enabled = False
    MoveDownButton.Enabled = False
    '
    With NamesList
      If .Items.Count > 0 Then
        .SelectedIndex = 0
      End If
    End With
  End Sub

#End Region 'Initialization

#Region "General actions"

  Private Sub Save_Click(ByVal sender As System.Object,
                         ByVal e As System.EventArgs) Handles SaveButton.Click
    ' Every handler that sets OrderChanged also sets Changed, so Yes implies changes; Cancel tells
    ' the caller there is nothing to save.
    If OrderChanged Then
      Me.DialogResult = System.Windows.Forms.DialogResult.Yes
    ElseIf Changed Then
      Me.DialogResult = System.Windows.Forms.DialogResult.OK
    Else
      Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End If
  End Sub

  Private Sub Close_Click(ByVal sender As System.Object,
                          ByVal e As System.EventArgs) Handles CloseButton.Click
    ' In view-only mode SaveButton is hidden, so changes are never offered for saving. Declining
    ' the save returns No, which is distinct from Cancel.
    If Changed And SaveButton.Visible Then
      If AskToSaveChanges(Text) Then
        Save_Click(Nothing, Nothing)
      Else
        Me.DialogResult = System.Windows.Forms.DialogResult.No
      End If
    Else
      Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End If
  End Sub

  Private Sub NamesList_SelectedIndexChanged(ByVal sender As Object,
                                             ByVal e As System.EventArgs) Handles NamesList.SelectedIndexChanged
    With NamesList
      ' Enabled for any selection; MoveUp_Click and MoveDown_Click check the list ends themselves.
      MoveUpButton.Enabled = .SelectedIndex >= 0
      MoveDownButton.Enabled = .SelectedIndex >= 0
      RenameButton.Enabled = .SelectedIndex >= 0
      RemoveButton.Enabled = .SelectedIndex >= 0
    End With
  End Sub

  Private Sub Add_Click(ByVal sender As System.Object,
                        ByVal e As System.EventArgs) Handles AddButton.Click
    With NamesList
      ' Get name
      If ItemType <> NamesListTypes.OTHER Then
        ' Checked before prompting; for affiliation types only the listed editable items are
        ' counted toward the 23.
        If .Items.Count >= MaximumListLength Then
          MsgBox("This list is limited to " & MaximumListLength & " items", , Text)
          Exit Sub
        End If
      End If
      Dim Response As String = InputBox("Add", Text)
      If IsNotBlank(Response) Then
        ' Check for duplicate
        If .FindStringExact(Response) >= 0 Then
          MsgBox("Already on this list", , Response)
          Exit Sub
        End If
        Select Case ItemType
          Case NamesListTypes.NAMEENTRY
            .Items.Add(New objNameEntry(Response))
            Changed = True
            '
          Case NamesListTypes.AFFILIATIONTYPE
            ' Build list of available letters
            Dim letterIDs(25) As String
            ' Collects the letters A to Z that are not already keys of AffiliationTypes, packed
            ' from index 0; if A and B are taken, letterIDs(0) is C.
            Dim letterIDindex = -1
            Dim firstChar As Integer = Asc("A")
            For i As Integer = 0 To 25
              Dim letter As String = Chr(i + firstChar)
              If Not AffiliationTypes.Contains(letter) Then
                letterIDindex += 1
                letterIDs(letterIDindex) = letter
              End If
            Next
            ' Trims the array to the letters found; if all 26 are taken, letterIDindex stays -1
            ' and the array becomes empty.
            ReDim Preserve letterIDs(letterIDindex)

            ' Ask user to choose one or cancel
            Using frmSelectList As New formSimpleSelectList("Select letter ID for " & Response,
                                                           letterIDs,
                                                            False)
              'Default to initial letter of name if available
              With frmSelectList.SelectList
                ' Yields -1 when the name's first letter is not offered (for example "Board" with
                ' B taken), which leaves nothing preselected.
                .SelectedIndex = .FindStringExact(Strings.Left(Response, 1))
              End With
              If frmSelectList.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The new affiliation type is created and listed only when the user confirms a
                ' letter.
                .Items.Add(Households.AddAffiliationType(Response, frmSelectList.SelectList.SelectedItems(0).ToString))
                Changed = True
              End If
            End Using
            '
          Case NamesListTypes.CLASSCATEGORY
            Dim newCategory As objClassCategory = Households.NewClassCategory
            newCategory.Name = Response
            .Items.Add(newCategory)
            Changed = True
            '
          Case NamesListTypes.GROUPCATEGORY
            Dim newCategory As objCategory = Households.NewGroupCategory
            newCategory.Name = Response
            .Items.Add(newCategory)
            Changed = True
            '
          Case NamesListTypes.VOLUNTEERINGCATEGORY
            Dim newCategory As objCategory = Households.NewVolunteeringCategory
            newCategory.Name = Response
            .Items.Add(newCategory)
            Changed = True
            '
          Case NamesListTypes.OTHER
            .Items.Add(Response)
            Changed = True
            '
        End Select
        ' After Sort has been pressed the new item sits in alphabetical position, so it is located
        ' by text; otherwise it was appended at the end.
        .SelectedIndex = If(.Sorted, .FindStringExact(Response), .Items.Count - 1)
      End If
    End With
  End Sub

  Private Sub Rename_Click(ByVal sender As System.Object,
                           ByVal e As System.EventArgs) Handles RenameButton.Click
    With NamesList
      If .SelectedIndex >= 0 Then
        ' The current name is both the prompt title and the default; Cancel returns an empty
        ' string, which leaves the item unchanged.
        Dim Response As String = InputBox("Rename", .SelectedItem.ToString, .SelectedItem.ToString)
        ' Do rename
        If IsNotBlank(Response) Then
          Changed = True
          '
          Select Case ItemType
            ' These four types share the Name property of objBaseList; OTHER has no case because
            ' Rename is hidden for it.
            Case NamesListTypes.GROUPCATEGORY,
                 NamesListTypes.VOLUNTEERINGCATEGORY,
                 NamesListTypes.CLASSCATEGORY,
                 NamesListTypes.AFFILIATIONTYPE
              DirectCast(.SelectedItem, objBaseList).Name = Response
              '
            Case NamesListTypes.NAMEENTRY
              DirectCast(.SelectedItem, objNameEntry).Name = Response
              '
          End Select
          .UpdateItem(.SelectedIndex)
        End If
      End If
    End With
  End Sub

  Private Sub Remove_Click(ByVal sender As System.Object,
                           ByVal e As System.EventArgs) Handles RemoveButton.Click
    With NamesList
      If .SelectedIndex >= 0 Then
        If MsgBox("PERMANENTLY remove this item?",
                  MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2,
                  .SelectedItem.ToString) = MsgBoxResult.Yes Then
          Changed = True
          ' A removal also counts as an order change, so Save reports Yes.
          OrderChanged = True
          .Items.RemoveAt(.SelectedIndex)
          If .Items.Count = 0 Then .SelectedIndex = -1
        End If
      End If
    End With
  End Sub
  '
  Private Sub EditScheduleButton_Click(sender As Object, e As EventArgs) Handles EditScheduleButton.Click
    ' DirectCast of Nothing gives Nothing, so with no selection the handler exits without opening
    ' the editor.
    Dim thisCategory = DirectCast(NamesList.SelectedItem, objClassCategory)
    If thisCategory Is Nothing Then Exit Sub
    Using frm = New formEditSchedule(thisCategory.Name, thisCategory.Schedule, True)
      ' The schedule object is passed to the editor, and only OK marks the list as changed.
      If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
        Changed = True
      End If
    End Using
  End Sub

#End Region 'General actions

#Region "Change order actions"

  Private Sub MoveUp_Click(ByVal sender As System.Object,
                           ByVal e As System.EventArgs) Handles MoveUpButton.Click
    With NamesList
      ' Item 0 cannot move up. Sorting is turned off first so that Insert places the item at the
      ' chosen index; selecting index 3 reinserts it at 2 and the selection follows it.
      If .SelectedIndex > 0 Then
        Dim Item As Object = .SelectedItem
        .Sorted = False
        Dim index As Integer = .SelectedIndex - 1
        .Items.RemoveAt(.SelectedIndex)
        .Items.Insert(index, Item)
        Changed = True
        OrderChanged = True
        .SelectedIndex = index
      End If
    End With
  End Sub

  Private Sub MoveDown_Click(ByVal sender As System.Object,
                             ByVal e As System.EventArgs) Handles MoveDownButton.Click
    With NamesList
      ' The last item cannot move down.
      If .SelectedIndex < .Items.Count - 1 Then
        Dim Item As Object = .SelectedItem
        .Sorted = False
        Dim index As Integer = .SelectedIndex + 1
        .Items.RemoveAt(.SelectedIndex)
        .Items.Insert(index, Item)
        Changed = True
        OrderChanged = True
        .SelectedIndex = index
      End If
    End With
  End Sub

  Private Sub SortButton_Click(ByVal sender As System.Object,
                               ByVal e As System.EventArgs) Handles SortButton.Click
    ' Sorted stays True until an item is moved, so items added meanwhile are placed alphabetically as well.
    NamesList.Sorted = True
    ' Sorting rearranges items, so it is recorded as an order change as well.
    Changed = True
    OrderChanged = True
  End Sub

  Private Sub SaveButton_VisibleChanged(ByVal sender As System.Object,
                                        ByVal e As System.EventArgs) Handles SaveButton.VisibleChanged
    ' The separator follows SaveButton, so it disappears with it in view-only mode.
    SaveSeparator.Visible = SaveButton.Visible
  End Sub

#End Region 'Change order actions

End Class
