' A selection dialog: the user ticks entries in a checked list, optionally filtered by a category
' list, then closes with the PDF/OK or CSV button. Every constructor funnels into _New, which
' arranges labels, the second list, the Select All/None links and the buttons. The caller supplies
' SelectItems. When the category list is visible, Shown selects its first entry, which refills
' SelectList from SelectItems. The buttons close the form only when something is checked or the
' selection panel is hidden. Option Compare Text makes the category ID match case-insensitive.
Option Compare Text

Public Class FormSelectList
    ''' <summary>
    ''' Read only when a category is chosen; each element is cast to objBaseGroup.
    ''' </summary>
    Public SelectItems As Collection
    ''' <summary>
    ''' Only items whose IsActive equals this value are listed, so False lists the inactive ones
    ''' instead.
    ''' </summary>
    Public ShowActive As Boolean = True
    Private MultiSelectMode As MultiSelectModes

    Public Sub New(title As String, label As String, Optional label2 As String = "")
        MyBase.New()
        _New(title, label, MultiSelectModes.ONE, SelectButtons.PDF_CSV, label2)
    End Sub

    Public Sub New(title As String, buttons As SelectButtons)
        MyBase.New()
        _New(title, "", MultiSelectModes.ONE, buttons, "")
    End Sub

    Public Sub New(title As String, label As String, buttons As SelectButtons, Optional label2 As String = "")
        MyBase.New()
        _New(title, label, MultiSelectModes.ONE, buttons, label2)
    End Sub

    Public Sub New(title As String, label As String, multiselect As MultiSelectModes, Optional label2 As String = "")
        MyBase.New()
        _New(title, label, multiselect, SelectButtons.PDF_CSV, label2)
    End Sub

    Public Sub New(title As String, label As String, multiselect As MultiSelectModes, buttons As SelectButtons, Optional label2 As String = "")
        MyBase.New()
        _New(title, label, multiselect, buttons, label2)
    End Sub

    Private Sub _New(title As String, label As String, multiselect As MultiSelectModes, buttons As SelectButtons, label2 As String)
        Me.InitializeComponent()
        Me.Text = title
        ' While the category list stays hidden, Form_Shown does nothing and SelectList is not
        ' filled from SelectItems.
        Me.SelectCategoryList.Visible = False
        Me.SelectListLabel.Text = label
        If label2 <> "" Then
            Me.SelectList2Label.Text = label2
        Else
            Me.SelectList2Label.Visible = False
            Me.SelectList2.Visible = False
            ' Without a second list, SelectList grows by the hidden label's and list's heights to
            ' take over their space.
            Me.SelectList.Height += Me.SelectList2Label.Height + Me.SelectList2.Height
        End If
        Me.MultiSelectMode = multiselect
        ' These links' visibility also decides, in SelectList_ItemCheck, whether several items may
        ' be checked at once.
        Me.SelectAllLabel.Visible = IIf(Me.MultiSelectMode = MultiSelectModes.MULTIPLE, True, False)
        Me.SelectNoneLabel.Visible = IIf(Me.MultiSelectMode = MultiSelectModes.MULTIPLE, True, False)
        Me.UsePageBreaks.Visible = False
        ' Two separate Select Case blocks let OK_ONLY match both: it renames the button and hides
        ' CSV and shading, then also hides the selection panel and shrinks the form to the buttons
        ' panel's height.
        Select Case buttons
            Case SelectButtons.OK, SelectButtons.OK_ONLY
                Me.ButtonPDF_OK.Text = "OK"
                Me.ButtonCSV.Visible = False
                Me.RowShading.Visible = False
        End Select
        Select Case buttons
            Case SelectButtons.OK_ONLY, SelectButtons.PDF_CSV_ONLY
                Me.SelectPanel.Visible = False
                Me.ButtonsPanel.Top = 0
                Me.ClientSize = New Size(Me.ClientSize.Width, Me.ButtonsPanel.Height)
        End Select
    End Sub

    Private Sub Form_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        With Me.SelectCategoryList
            If .Visible Then
                .SelectedIndex = 0
            End If
        End With
    End Sub

    Private Sub PDF_OK_Click(sender As Object, e As EventArgs) Handles ButtonPDF_OK.Click
        ' Or evaluates both sides; a hidden panel means no checked item is required.
        If Me.SelectList.CheckedIndices.Count > 0 Or Not Me.SelectPanel.Visible Then
            Me.DialogResult = DialogResult.OK
        Else
            MsgBox("Please select at least one item", vbOKOnly, Me.Text)
        End If
    End Sub

    Private Sub CSV_Click(sender As Object, e As EventArgs) Handles ButtonCSV.Click
        If Me.SelectList.CheckedIndices.Count > 0 Or Not Me.SelectPanel.Visible Then
            ' Yes rather than OK tells the caller the CSV button was used.
            Me.DialogResult = DialogResult.Yes
        Else
            MsgBox("Please select at least one item", vbOKOnly, Me.Text)
        End If
    End Sub

    Private Sub SelectList_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles SelectList.ItemCheck
        ' Single-choice mode: ItemCheck fires before the new state applies, so when an item is
        ' about to be checked, CheckedIndices(0) is the earlier one and is unchecked. The nested
        ' ItemCheck this raises sees a Checked current value and does nothing.
        If Not Me.SelectAllLabel.Visible Then
            If e.CurrentValue = CheckState.Unchecked Then
                With Me.SelectList
                    If .CheckedIndices.Count > 0 Then
                        .SetItemChecked(.CheckedIndices(0), False)
                    End If
                End With
            End If
        End If
    End Sub

    Private Sub SelectList2_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles SelectList2.ItemCheck
        ' SelectList2 always allows at most one checked item, by the same rule.
        If e.CurrentValue = CheckState.Unchecked Then
            With Me.SelectList2
                If .CheckedIndices.Count > 0 Then
                    .SetItemChecked(.CheckedIndices(0), False)
                End If
            End With
        End If
    End Sub


    Private Sub SelectAllLabel_Click(sender As Object, e As EventArgs) Handles SelectAllLabel.Click
        With Me.SelectList
            For i As Integer = 0 To .Items.Count - 1
                .SetItemChecked(i, True)
            Next
            ' Clears the highlight only; the check marks just set remain.
            .ClearSelected()
        End With
    End Sub

    Private Sub SelectNoneLabel_Click(sender As Object, e As EventArgs) Handles SelectNoneLabel.Click
        With Me.SelectList
            For i As Integer = 0 To .Items.Count - 1
                .SetItemChecked(i, False)
            Next
            .ClearSelected()
        End With
    End Sub

    Private Sub SelectCategoryList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SelectCategoryList.SelectedIndexChanged
        With Me.SelectCategoryList
            If .SelectedIndex >= 0 Then
                ' Entry 0 stands for all categories; any other entry is cast to objBaseList to
                ' read its ID.
                Dim all As Boolean = (.SelectedIndex = 0)
                Dim category As String = ""
                If Not all Then ' get selected category
                    category = DirectCast(.SelectedItem, objBaseList).ID
                End If
                With Me.SelectList
                    .Items.Clear()
                    .BeginUpdate()
                    For Each listitem As objBaseGroup In Me.SelectItems
                        If listitem.IsActive = Me.ShowActive Then
                            If all Then
                                .Items.Add(listitem)
                            Else
                                If listitem.CategoryID = category Then
                                    .Items.Add(listitem)
                                End If
                            End If
                        End If
                    Next
                    .EndUpdate()
                    .Refresh()
                End With
                ' In CHECKCATEGORY mode the Select All/None links appear only for a specific
                ' category whose Schedule is not none, which also switches SelectList between
                ' multiple and single checking.
                If Me.MultiSelectMode = MultiSelectModes.CHECKCATEGORY Then
                    If Not all AndAlso Not (DirectCast(.SelectedItem, objClassCategory).Schedule.IsNone) Then
                        Me.SelectAllLabel.Visible = True
                        Me.SelectNoneLabel.Visible = True
                    Else
                        Me.SelectAllLabel.Visible = False
                        Me.SelectNoneLabel.Visible = False
                    End If
                End If
            End If
        End With
    End Sub

End Class
