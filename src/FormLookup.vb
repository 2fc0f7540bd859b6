' A lookup dialog where the user picks a row from LookupList, searches rows by substring, views a
' record's fields, or checks a row's metadata through a right-click menu. The constructor picks
' the mode from Action. Shown disables the buttons, and a list click, a key press or a successful
' search enables them again. The search box text decides whether Enter runs Find or Select. Select
' and Restore close the form with OK only when a row is selected, and Cancel otherwise. List items
' are used late-bound, so each item must expose the members read here, such as RecordFields and
' IsHousehold.
Option Compare Text
Imports System.ComponentModel


Public Class FormLookup
    Private RecordType As LookupRecordTypes
    Private SearchBoxEnter As Boolean = False
    Private ResetSelection As Boolean

    ''' <summary>
    ''' With Option Compare Text, an Action of "Restore" in any case shows the Restore button and
    ''' renames Select to "View". In that mode Select opens the field display and leaves the form
    ''' open. Any other Action becomes the Select caption.
    ''' </summary>
    Public Sub New(ByVal Title As String, Optional ByVal RecordType As LookupRecordTypes = LookupRecordTypes.OTHER, Optional ByVal Action As String = "Select", Optional ByVal ResetSelection As Boolean = True)

        InitializeComponent()
        Me.Text = Title
        Me.RecordType = RecordType
        Select Case Action
            Case "Restore" : RestoreButton.Visible = True : SelectButton.Text = "View"
            Case Else : RestoreButton.Visible = False : SelectButton.Text = Action
        End Select
        Me.ResetSelection = ResetSelection

    End Sub

    ''' <summary>
    ''' When ResetSelection is False, the earlier selection and scroll position stay as they were,
    ''' but the buttons still start disabled.
    ''' </summary>
    Private Sub FormLookup_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        SelectButton.Enabled = False
        RestoreButton.Enabled = False
        FindButton.Enabled = False
        FindNextButton.Enabled = False
        With LookupList
            If ResetSelection Then
                .TopIndex = 0 : .SelectedIndex = -1
            End If
            .Select()
        End With
    End Sub

    ''' <summary>
    ''' This routine branches on the caption set in the constructor, and a double-click on the list
    ''' acts the same as the button. Setting DialogResult on this modal form closes it. For example,
    ''' SelectedIndex -1 gives Cancel.
    ''' </summary>
    Private Sub Selection_Made(ByVal sender As Object, ByVal e As System.EventArgs) Handles LookupList.DoubleClick, SelectButton.Click
        Select Case SelectButton.Text
            Case "View" : If LookupList.SelectedIndex >= 0 Then Show_Record_Fields()
            Case Else : Me.DialogResult = IIf(LookupList.SelectedIndex >= 0, System.Windows.Forms.DialogResult.OK, System.Windows.Forms.DialogResult.Cancel)
        End Select
    End Sub


    Private Sub LookUpList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LookupList.Click
        SelectButton.Enabled = True
        RestoreButton.Enabled = True
    End Sub

    Private Sub LookupList_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles LookupList.KeyPress
        SelectButton.Enabled = True
        RestoreButton.Enabled = True
    End Sub

    Private Sub FindButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindButton.Click
        SearchList(0)
    End Sub

    Private Sub FindNextButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindNextButton.Click
        ' The search starts one row past the current selection so the same match is not found
        ' again. With no selection (-1), it starts at row 0.
        SearchList(LookupList.SelectedIndex + 1)
    End Sub


    Private Sub SearchBox_Enter(sender As Object, e As EventArgs) Handles SearchBox.Enter
        ' The mouse click that gives focus can undo this select-all on MouseUp, so the flag lets
        ' SearchBox_MouseUp reselect the text once.
        SearchBox.SelectAll()
        SearchBoxEnter = True
    End Sub

    Private Sub SearchBox_Leave(sender As Object, e As EventArgs) Handles SearchBox.Leave
        SearchBoxEnter = False
        ' Once focus leaves the search box, Enter triggers Select again.
        Me.AcceptButton = SelectButton
    End Sub

    Private Sub SearchBox_MouseUp(sender As Object, e As MouseEventArgs) Handles SearchBox.MouseUp
        If SearchBoxEnter Then
            SearchBox.Select(0, SearchBox.TextLength) : SearchBoxEnter = False
        End If
    End Sub


    Private Sub SearchBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchBox.TextChanged
        FindButton.Enabled = SearchBox.TextLength > 0
        ' While the box holds text, Enter runs Find. When the box is empty, Enter falls back to
        ' Select.
        Me.AcceptButton = IIf(FindButton.Enabled, FindButton, SelectButton)
        ' Changed text makes the last match stale, so Find Next waits until a new Find succeeds.
        FindNextButton.Enabled = False
    End Sub

    ''' <summary>
    ''' The scan moves forward from StartRow and stops at the first item whose text contains the
    ''' search text, ignoring case. For example, "smi" matches "Smith, J". If StartRow is past the
    ''' last row, the loop does not run and "No match found" is shown. Focus then returns to the
    ''' list.
    ''' </summary>
    Private Sub SearchList(ByVal StartRow As Integer)
        Dim Found As Boolean = False
        With LookupList
            For ListRow As Integer = StartRow To .Items.Count - 1
                If InStr(.Items(ListRow).ToString, SearchBox.Text, CompareMethod.Text) > 0 Then
                    .SelectedIndex = ListRow
                    ' Setting TopIndex scrolls the match to the top of the visible list.
                    .TopIndex = ListRow
                    FindNextButton.Enabled = True : SelectButton.Enabled = True : RestoreButton.Enabled = True
                    Found = True
                    Exit For
                End If
            Next
            If Not Found Then
                MsgBox("No match found", , SearchBox.Text) : FindNextButton.Enabled = False
            End If
            .Select()
        End With
    End Sub

    Private Sub RestoreButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RestoreButton.Click
        Me.DialogResult = IIf(LookupList.SelectedIndex >= 0, System.Windows.Forms.DialogResult.OK, System.Windows.Forms.DialogResult.Cancel)
    End Sub

    ''' <summary>
    ''' The menu opens only when a row is selected; otherwise it is cancelled. Items are reached by
    ''' position through LookupPopupItems. The removal lines appear only for individuals, or for
    ''' base records that are households.
    ''' </summary>
    Private Sub LookupPopupMenu_Opening(sender As Object, e As CancelEventArgs) Handles LookupPopupMenu.Opening
        If LookupList.SelectedIndex >= 0 Then
            With LookupPopupMenu
                With .Items(LookupPopupItems.CreatedDate)
                    .Visible = True : .Text = "Created: " & Formatted.AsDate(LookupList.SelectedItem.RecordCreatedDate) & " " & LookupList.SelectedItem.RecordCreatedBy
                End With
                With .Items(LookupPopupItems.Edited)
                    .Visible = True : .Text = "Last edit: " & Formatted.AsDate(LookupList.SelectedItem.LastEditDate) & " " & LookupList.SelectedItem.Editor
                End With

                ' AndAlso makes sure IsHousehold is read only when the type is BASERECORD.
                If RecordType = LookupRecordTypes.INDIVIDUAL Or (RecordType = LookupRecordTypes.BASERECORD AndAlso LookupList.SelectedItem.IsHousehold) Then
                    With .Items(LookupPopupItems.RemovedDate)
                        .Visible = True : .Text = "Removed: " & Formatted.AsDate(LookupList.SelectedItem.RemovedDate)
                    End With
                    With .Items(LookupPopupItems.Reason)
                        .Visible = True : .Text = "Reason: " & LookupList.SelectedItem.RemovedReason
                    End With

                Else
                    .Items(LookupPopupItems.RemovedDate).Visible = False : .Items(LookupPopupItems.Reason).Visible = False
                End If
            End With
        Else
            e.Cancel = True
        End If
    End Sub

    Private Sub LookupPopupMenu_ShowRecordFields_Click(sender As Object, e As EventArgs) Handles ShowRecordFields.Click
        Show_Record_Fields()
    End Sub

    ''' <summary>
    ''' This fills a list with key/value rows from the selected item. For a household base record,
    ''' each congregant and each child gets a marker row followed by its own fields. Using disposes
    ''' the dialog after ShowDialog returns.
    ''' </summary>
    Private Sub Show_Record_Fields()
        Using RecordDisplay As New formRecordFields
            With RecordDisplay
                .Text = LookupList.SelectedItem.Name
                With .RecordFields.Items
                    For Each RecordField As KeyValuePair(Of String, String) In LookupList.SelectedItem.RecordFields
                        With .Add("").SubItems
                            ' Add("") creates one subitem, and this second one lets Item(1) hold
                            ' the value.
                            .AddRange({""})
                            .Item(0).Text = RecordField.Key : .Item(1).Text = RecordField.Value
                        End With
                    Next
                    If RecordType = LookupRecordTypes.BASERECORD AndAlso LookupList.SelectedItem.IsHousehold Then
                        For Each Congregant As objIndividual In LookupList.SelectedItem.Congregants
                            .Add("").SubItems.Item(0).Text = "<<CONGREGANT>>"
                            For Each RecordField In Congregant.RecordFields
                                With .Add("").SubItems
                                    ' Adding two subitems here leaves a third column empty on
                                    ' member rows.
                                    .AddRange({"", ""})
                                    .Item(0).Text = RecordField.Key : .Item(1).Text = RecordField.Value
                                End With

                            Next
                        Next
                        For Each Child As objIndividual In LookupList.SelectedItem.Children
                            .Add("").SubItems.Item(0).Text = "<<CHILD>>"
                            For Each RecordField In Child.RecordFields
                                With .Add("").SubItems
                                    .AddRange({"", ""})
                                    .Item(0).Text = RecordField.Key : .Item(1).Text = RecordField.Value
                                End With
                            Next
                        Next
                    End If
                End With
                .ShowDialog()
            End With
        End Using
    End Sub

    ''' <summary>
    ''' The values 0 to 3 must match the order of the first four items in LookupPopupMenu.
    ''' </summary>
    Private Enum LookupPopupItems
        CreatedDate = 0
        Edited
        RemovedDate
        Reason
    End Enum



    ''' <summary>
    ''' A right-click selects the row under the pointer, so the popup menu describes that row.
    ''' Clicking empty space leaves the selection as it was.
    ''' </summary>
    Private Sub LookupList_MouseDown(sender As Object, e As MouseEventArgs) Handles LookupList.MouseDown
        If e.Button = MouseButtons.Right Then
            Dim Pt As New Point(e.X, e.Y) : Dim Index = LookupList.IndexFromPoint(Pt)
            If Index <> ListBox.NoMatches Then LookupList.SelectedIndex = Index
        End If
    End Sub
End Class
