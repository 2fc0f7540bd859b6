' Runs a dialog that edits a working copy of a schedule and writes it back to the caller's object
' only when Done is pressed after a change in an editable dialog. The frequency combo, the first
' and last date pickers and the sessions box each update the copy and then refresh the display
' through DisplaySchedule or ShowDatesList. The IgnoreValueChanged flag keeps programmatic updates
' and open calendars from firing the edit handlers. The first change that alters the date range of
' a schedule with attendance needs confirmation, and the DateRangeChanged flag records that it was
' given.
Option Compare Text
Imports CalsaTor.Value
Public Class formEditSchedule
    ''' <summary>
    ''' The caller's schedule, which is written only in DoneButton_Click; every edit goes to
    ''' editSchedule instead.
    ''' </summary>
    Private origSchedule As objSchedule
    Private editSchedule As objSchedule
    ''' <summary>
    ''' Stays True once the user has accepted the attendance warning, so the dialog asks at most
    ''' once.
    ''' </summary>
    Private DateRangeChanged As Boolean = False
    Private FormChanged As Boolean = False
    ''' <summary>
    ''' Starts True so that the control setup in the constructor cannot run the edit handlers.
    ''' </summary>
    Private IgnoreValueChanged As Boolean = True
    ''' <summary>
    ''' Mono's DateTimePicker raises no CloseUp, and a sent Alt+Down does not open its calendar but
    ''' crashes its X11 keyboard input.
    ''' </summary>
    Private Shared ReadOnly OnMono As Boolean = Type.GetType("Mono.Runtime") IsNot Nothing

    Public Sub New(Caption As String, ByRef Schedule As objSchedule, Optional CanEdit As Boolean = True)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        origSchedule = Schedule
        editSchedule = origSchedule.Copy
        Me.Text = Caption

        ' Disabling the combo makes Frequency_SelectedIndexChanged skip the programmatic
        ' selection. The index is used as the enum value, so GetNames, which orders names by
        ' value, has to line up with the values.
        With Frequency
            .Enabled = False
            .Items.AddRange([Enum].GetNames(GetType(ScheduleFrequencies)))
            .SelectedIndex = editSchedule.Frequency
            .Enabled = True
        End With

        DisplaySchedule()

        If Not CanEdit Then
            Cancel_Button.Enabled = False
            Cancel_Button.Visible = False
            Frequency.Enabled = False
            FirstDate.Enabled = False
            LastDate.Enabled = False
            RemoveButton.Visible = False
            RestoreButton.Visible = False
            ResetButton.Enabled = False
        Else
            RemoveButton.Enabled = False
            RestoreButton.Enabled = False
        End If
        ' Clears any change flag raised while the controls were being filled, so a dialog that is
        ' opened and closed unchanged returns Cancel.
        FormChanged = False
        IgnoreValueChanged = False
    End Sub

    Private Sub FormEditSchedule_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
    End Sub

    Private Sub DoneButton_Click(sender As Object, e As EventArgs) Handles DoneButton.Click
        ' In read-only mode the Cancel button is disabled, so the result is Cancel even if
        ' something was marked changed.
        If FormChanged AndAlso Cancel_Button.Enabled Then
            editSchedule.CopyTo(origSchedule)
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub DatesList_Click(sender As Object, e As EventArgs) Handles DatesList.Click
        RemoveButton.Enabled = DatesList.SelectedIndex >= 0
        RestoreButton.Enabled = DatesList.SelectedIndex >= 0
    End Sub

    Private Sub DisplaySchedule()
        Select Case editSchedule.Frequency
            Case ScheduleFrequencies.NONE
                DatesPanel.Visible = False
                SessionsLabel.Visible = False
                Sessions.Visible = False

            Case ScheduleFrequencies.Daily,
           ScheduleFrequencies.Weekdays,
           ScheduleFrequencies.Weekly,
           ScheduleFrequencies.Monthly
                DatesPanel.Visible = True
                SessionsLabel.Visible = False
                Sessions.Visible = False
                ' The pickers are set with the handlers muted, so these assignments cannot raise
                ' the attendance warning or rebuild the list twice.
                IgnoreValueChanged = True
                FirstDate.Value = editSchedule.StartDate
                LastDate.Value = editSchedule.EndDate
                IgnoreValueChanged = False
                ShowDatesList()

            Case ScheduleFrequencies.Sessions
                DatesPanel.Visible = False
                SessionsLabel.Visible = True
                Sessions.Visible = True
                Sessions.Value = editSchedule.Sessions

        End Select

    End Sub

    Private Sub Frequency_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Frequency.SelectedIndexChanged
        With Frequency
            ' Enabled doubles as a re-entry guard, because the constructor and the revert below
            ' change SelectedIndex while the combo is disabled.
            If .Enabled Then
                Dim Saved As ScheduleFrequencies
                Saved = editSchedule.Frequency
                editSchedule.Frequency = .SelectedIndex
                ' The warning appears only for a real change of frequency, only before it has been
                ' accepted, and only if RangeChanged reports that the change matters.
                If (editSchedule.Frequency <> Saved) AndAlso Not DateRangeChanged AndAlso editSchedule.RangeChanged Then
                    If ConfirmDateRangeChange() Then
                        DateRangeChanged = True
                    Else
                        ' Puts the combo back with its handler muted, so restoring the old index
                        ' does not prompt again.
                        .Enabled = False
                        .SelectedIndex = Saved
                        editSchedule.Frequency = Saved
                        .Enabled = True
                        Exit Sub
                    End If
                End If
                ' A new frequency produces a new set of dates, so earlier exclusions are cleared
                ' before the list is rebuilt.
                editSchedule.SetAllIncluded()
                DisplaySchedule()
                FormChanged = True
            End If
        End With
    End Sub
    Private Function ConfirmDateRangeChange() As Boolean
        ' The styles are added as integers and cast back, which makes No the default button. Only
        ' an explicit Yes counts as consent.
        Return (MsgBox("WARNING: This change will clear current attendance records associated with this schedule." & vbLf & "Continue?",
                       CType(CType(MsgBoxStyle.YesNo + MsgBoxStyle.Question, Int32) + MsgBoxStyle.DefaultButton2, MsgBoxStyle), Me.Text) = MsgBoxResult.Yes)
    End Function

    Private Sub Date_DropDown(sender As Object, e As EventArgs) Handles FirstDate.DropDown, LastDate.DropDown
        ' While the calendar is open, each date it passes through would otherwise be handled as an
        ' edit. CloseUp later replays the final value once.
        IgnoreValueChanged = True 'Strange implementation of CloseUp event - use DropDown to disable while opened
    End Sub
    Private Sub FirstDate_CloseUp(sender As Object, e As EventArgs) Handles FirstDate.CloseUp
        IgnoreValueChanged = False
        ' Null arguments are passed because the handler reads only the picker's current value.
        FirstDate_ValueChanged(Nothing, Nothing)
    End Sub
    Private Sub LastDate_CloseUp(sender As Object, e As EventArgs) Handles LastDate.CloseUp
        IgnoreValueChanged = False
        LastDate_ValueChanged(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Under Mono the closing calendar hands the focus back to its picker, which stands in for CloseUp.
    ''' </summary>
    Private Sub Date_GotFocus(sender As Object, e As EventArgs) Handles FirstDate.GotFocus, LastDate.GotFocus
        ' Works only while a calendar has muted the handlers, so ordinary focus changes do
        ' nothing.
        If Not (OnMono AndAlso IgnoreValueChanged) Then Exit Sub
        If sender Is FirstDate Then FirstDate_CloseUp(sender, e) Else LastDate_CloseUp(sender, e)
    End Sub

    Private Sub FirstDate_ValueChanged(sender As Object, e As EventArgs) Handles FirstDate.ValueChanged
        If IgnoreValueChanged Then Exit Sub
        Dim Saved As Date
        Saved = editSchedule.StartDate
        editSchedule.StartDate = FirstDate.Value
        ' Setting StartDate before the comparison lets RangeChanged judge the proposed range. If
        ' the user declines, the date and the picker are restored.
        If (FirstDate.Value <> Saved) AndAlso Not DateRangeChanged AndAlso editSchedule.RangeChanged Then
            If ConfirmDateRangeChange() Then
                DateRangeChanged = True
            Else
                IgnoreValueChanged = True
                FirstDate.Value = Saved
                IgnoreValueChanged = False
                editSchedule.StartDate = Saved
                Exit Sub
            End If
        End If
        editSchedule.SetAllIncluded()
        ' Example: if the first date is set to the 10th while the last date is the 5th, the last
        ' date becomes the 10th. LastDate_ValueChanged, which is not muted here, then stores it
        ' and rebuilds the list.
        If FirstDate.Value <= LastDate.Value Then
            ShowDatesList()
        Else
            LastDate.Value = FirstDate.Value
        End If
        FormChanged = True
    End Sub

    Private Sub LastDate_ValueChanged(sender As Object, e As EventArgs) Handles LastDate.ValueChanged
        If IgnoreValueChanged Then Exit Sub
        With LastDate
            ' An earlier last date is not stored; the calendar reopens (not under Mono) so it can be
            ' picked again.
            If .Value < FirstDate.Value Then
                MsgBox("Cannot be earlier than " & CStr(FirstDate.Tag), MsgBoxStyle.OkOnly, CStr(.Tag))
                .Select()
                If Not OnMono Then SendKeys.Send("%{DOWN}") 'Open the calendar on the DateTimePicker
            Else
                ' ShowDatesList can then move the picker to the last date that is actually listed.
                editSchedule.EndDate = .Value
                ShowDatesList()
                FormChanged = True
            End If
        End With
    End Sub
    Private Function ValidDateRange() As Boolean
        With LastDate
            If .Value < FirstDate.Value Then
                MsgBox("Cannot be earlier than " & CStr(FirstDate.Tag), MsgBoxStyle.OkOnly, CStr(.Tag))
                .Select()
                If Not OnMono Then SendKeys.Send("%{DOWN}") 'Open the calendar on the DateTimePicker
            End If
        End With
        Return False
    End Function

    Private Sub Sessions_ValueChanged(sender As Object, e As EventArgs) Handles Sessions.ValueChanged
        If IgnoreValueChanged Then Exit Sub
        ' The control holds a Decimal, and the schedule stores the count as an integer.
        editSchedule.Sessions = Convert.ToInt32(Sessions.Value)
        FormChanged = True
    End Sub

    Private Sub ShowDatesList()
        With DatesList.Items
            .Clear()
            ' The items are objDateListItem objects, which Remove and Restore cast to.
            .AddRange(editSchedule.List(True))
            IgnoreValueChanged = True
            ' Moves the last-date picker to the final listed date. Example: if the last listed
            ' date is earlier than the picked last date, the picker shows the listed date, and
            ' EndDate stores it on the next line.
            LastDate.Value = Value.ToDate(.Item(.Count - 1).Display)
            IgnoreValueChanged = False
            ' The first date shown is stored too, or an untouched one stays unset and reads as today.
            editSchedule.StartDate = FirstDate.Value
            editSchedule.EndDate = LastDate.Value
        End With
    End Sub

    Private Sub RemoveButton_Click(sender As Object, e As EventArgs) Handles RemoveButton.Click
        With DatesList
            If .SelectedIndex >= 0 Then
                CType(.SelectedItem, objDateListItem).Included = False
                ' Changing Included does not notify the ListBox, so the item is put back in its
                ' own slot to make the list redraw its text.
                .Items.Item(.SelectedIndex) = .SelectedItem
                FormChanged = True
            End If
        End With
    End Sub

    Private Sub RestoreButton_Click(sender As Object, e As EventArgs) Handles RestoreButton.Click
        With DatesList
            If .SelectedIndex >= 0 Then
                CType(.SelectedItem, objDateListItem).Included = True
                .Items.Item(.SelectedIndex) = .SelectedItem
                FormChanged = True
            End If
        End With
    End Sub

    Private Sub ResetButton_Click(sender As Object, e As EventArgs) Handles ResetButton.Click
        If MsgBox("Restore all dates between first and last?",
                       CType(CType(MsgBoxStyle.YesNo + MsgBoxStyle.Question, Int32) + MsgBoxStyle.DefaultButton2, MsgBoxStyle), "Reset") = MsgBoxResult.Yes Then
            ' Clears every exclusion, and then the rebuild shows all dates between the first and
            ' last date again.
            editSchedule.SetAllIncluded()
            FormChanged = True
            ShowDatesList()
        End If
    End Sub

End Class
