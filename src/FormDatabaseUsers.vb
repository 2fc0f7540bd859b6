' Lists the database users from Settings.DatabaseUsers, shows the selected user's details and
' access rights, and lets an administrator add, edit, remove or reset users, or resend setup
' information. Selecting a list entry loads that user into ThisUser and the detail fields, and any
' edit sets FormChanged. CheckSave runs before every action that would leave the current user: it
' either saves or discards through CancelUser. AddUser marks an unsaved new user through SaveUser
' and ResetPassword. Option Compare Text makes string comparisons here case-insensitive, including
' the duplicate User ID check in SaveUser.
Option Compare Text

Public Class FormDatabaseUsers

  ''' <summary>
  ''' True while the detail frame holds a new user that has not been saved yet, and ThisUser is
  ''' Nothing until SaveUser creates it. Resend also sets it briefly so ResetPassword sends the
  ''' welcome email.
  ''' </summary>
  Private AddUser As Boolean = False
  Private ThisUser As objDatabaseUser = Nothing
  ''' <summary>
  ''' Set while the stored rights are loaded into the checkboxes, so AdjustAccessSettings does not
  ''' change boxes that have not been loaded yet. It runs once after all of them are set.
  ''' </summary>
  Private UpdatingAccess As Boolean = False
  ''' <summary>
  ''' Set by edits only while the detail frame is visible. It is cleared after a load, save, cancel,
  ''' remove or add, so only real edits make CheckSave ask.
  ''' </summary>
  Private FormChanged As Boolean = False

#Region " New "
  Const DeploymentWebPage As String = "database.htm"

  Public Sub New(ByVal ViewOnly As Boolean)

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call.
    Me.Text = "Database Users"

    ' CheckSave also needs SaveButton.Visible, so a view-only form never asks to save. Resend is
    ' disabled rather than hidden because the detail load uses its Enabled state to decide whether
    ' to show it.
    If ViewOnly Then
      Me.SaveButton.Visible = False
      Me.AddButton.Visible = False
      Me.RemoveButton.Visible = False
      Me.ResetButton.Visible = False
      Me.ResendButton.Enabled = False
    End If

    'I don't think it is a good idea to allow anyone who can access the database NOT
    '  to be able to see the contents of the database.
    With Me.ViewHouseholds
      ' ViewHouseholds is in neither change handler, so it never marks the form changed.
      .Checked = True
      .AutoCheck = False
    End With

    ' These stay disabled until a user is selected or Add is pressed.
    Me.Cancel_Button.Enabled = False
    Me.SaveButton.Enabled = False
    Me.RemoveButton.Enabled = False
    Me.ResetButton.Enabled = False

  End Sub
#End Region

  Private Sub FormDatabaseUsers_Shown(sender As System.Object, e As System.EventArgs) Handles Me.Shown
    ' Index 0 selects the first user in sorted order, and loading that user does not count as an
    ' edit.
    ShowDatabaseUsers(0)
    FormChanged = False
  End Sub

#Region " Show User List "

  ''' <summary>
  ''' The default of -1 leaves nothing selected. The list is disabled during the rebuild so the
  ''' SelectedIndexChanged handler ignores events raised by Clear and Add.
  ''' </summary>
  Private Sub ShowDatabaseUsers(Optional index As Integer = -1)
    Me.DatabaseUserFrame.Visible = False

    With Me.DatabaseUsersList
      .Enabled = False
      .BeginUpdate()

      With .Items
        .Clear()
        Dim DatabaseUser As objDatabaseUser

        For Each DatabaseUser In Settings.DatabaseUsers
          .Add(DatabaseUser)
        Next DatabaseUser

      End With

      ' Sorting is by each item's ToString, so index refers to a position in the sorted list.
      .Sorted = True
      .EndUpdate()
      .Refresh()
      .Enabled = True

      If .Items.Count > 0 Then
        ' The list is enabled again at this point, so this raises SelectedIndexChanged, which
        ' loads the user's details. With -1 the frame stays hidden.
        .SelectedIndex = index
        .Select()
      ElseIf Me.AddButton.Visible Then
        AddButton_Click(Nothing, Nothing)
      End If

    End With

  End Sub

#End Region

#Region " Show User Details "

  ''' <summary>
  ''' Enabled doubles as a re-entry guard, so selection changes made inside this handler or by the
  ''' rebuild in CheckSave return at once. The clicked name is captured before CheckSave because a
  ''' save can re-sort the list. For example, if the edited "bob" is renamed "zed" and saved,
  ''' "carol" moves from index 2 to 1, and FindStringExact finds her by name.
  ''' </summary>
  Private Sub DatabaseUsersList_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DatabaseUsersList.SelectedIndexChanged

    With Me.DatabaseUsersList
      If .Enabled Then

        .Enabled = False
        Dim index As Integer = .SelectedIndex
        Dim selectedName As String = If(index >= 0, .GetItemText(.SelectedItem), "")

        If CheckSave() Then
          If index >= 0 Then index = .FindStringExact(selectedName)
          .SelectedIndex = index
          ' The frame and the per-user buttons are shown or enabled only when the selection is
          ' valid.
          Me.DatabaseUserFrame.Visible = (.SelectedIndex >= 0)
          Me.RemoveButton.Enabled = Me.DatabaseUserFrame.Visible
          Me.ResetButton.Enabled = Me.DatabaseUserFrame.Visible
          Me.Cancel_Button.Enabled = Me.DatabaseUserFrame.Visible
          Me.SaveButton.Enabled = Me.DatabaseUserFrame.Visible

          If Me.DatabaseUserFrame.Visible Then
            Me.AddUser = False

            Me.ThisUser = DirectCast(.SelectedItem, objDatabaseUser)

            With Me.ThisUser

              Me.UserIDName.Text = .UserName
              Me.UserIDName.ReadOnly = True
              Me.UserRealName.Text = .Name
              Me.Email.Text = .EmailAddress
              Me.LastSignIn.Text = Formatted.AsDateTime(.LastSignIn)
              ' Resend appears only on an editable form, for a user who has never signed in and
              ' has an email address.
              Me.ResendButton.Visible = Me.ResendButton.Enabled AndAlso
                                        (Me.LastSignIn.TextLength = 0) AndAlso
                                        (Me.Email.TextLength > 0)
              Me.ClientVersion.Text = .ClientVersion
              Me.OSVersion.Text = .OSVersion

              Me.UpdatingAccess = True
              With .Access
                Me.AdminAccess.Checked = .Item(UserAccessTypes.ADMIN)

                ' The signed-in user cannot remove their own admin right or delete themselves.
                If Me.ThisUser.IsSignedInUser Then
                  Me.AdminAccess.Enabled = False
                  Me.RemoveButton.Enabled = False
                Else
                  Me.AdminAccess.Enabled = True
                End If

                Me.FullAccess.Checked = .Item(UserAccessTypes.FULL)
                ' Full access shows every limited right as checked, whatever is stored for it.
                Me.ViewHouseholds.Checked = .Item(UserAccessTypes.VIEW_HOUSEHOLDS) Or Me.FullAccess.Checked
                Me.EditGeneral.Checked = .Item(UserAccessTypes.EDIT_GENERAL) Or Me.FullAccess.Checked
                Me.EditRE.Checked = .Item(UserAccessTypes.EDIT_RE) Or Me.FullAccess.Checked
                Me.EditMembership.Checked = .Item(UserAccessTypes.EDIT_MEMBERSHIP) Or Me.FullAccess.Checked
                Me.EditGroupsVolunteering.Checked = .Item(UserAccessTypes.EDIT_GROUPS_VOLUNTEERING) Or
                                                    Me.FullAccess.Checked
                Me.ViewTransactions.Checked = .Item(UserAccessTypes.VIEW_TRANSACTIONS) Or Me.FullAccess.Checked
                Me.EditTransactions.Checked = .Item(UserAccessTypes.EDIT_TRANSACTIONS) Or Me.FullAccess.Checked
              End With
              Me.UpdatingAccess = False

              AdjustAccessSettings()
            End With

            Me.FormChanged = False
          End If

        ElseIf Me.AddUser Then
          .ClearSelected()
        Else
          .SelectedItem = Me.ThisUser
        End If
        .Enabled = True
        .Select()
      End If
    End With
  End Sub
#End Region

#Region " Adjust Form when data entered "

  ''' <summary>
  ''' These fields gate no other checkbox, so they only mark the form changed.
  ''' </summary>
  Private Sub User_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles _
    UserIDName.TextChanged,
    UserRealName.TextChanged,
    Email.TextChanged,
    EditRE.CheckedChanged,
    EditMembership.CheckedChanged,
    EditGroupsVolunteering.CheckedChanged

    If Me.DatabaseUserFrame.Visible Then
      Me.FormChanged = True
    End If
  End Sub

  Private Sub Access_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _
      AdminAccess.CheckedChanged,
      FullAccess.CheckedChanged,
      EditGeneral.CheckedChanged,
      EditTransactions.CheckedChanged,
      ViewTransactions.CheckedChanged

    If Me.DatabaseUserFrame.Visible Then
      AdjustAccessSettings()
      Me.FormChanged = True
    End If
  End Sub

  ''' <summary>
  ''' The rules are: Admin forces Full and hides the Full box, and Full hides the limited frame.
  ''' Edit Transactions needs View Transactions, and the three detailed edit rights need Edit
  ''' General. Unchecking a parent clears its children. Those changes raise events that re-enter
  ''' here, but each pass gives the same result.
  ''' </summary>
  Private Sub AdjustAccessSettings()

    If Not Me.UpdatingAccess Then

      If Me.AdminAccess.Checked Then
        Me.FullAccess.Checked = True
        Me.FullAccess.Visible = False
      Else
        Me.FullAccess.Visible = True
      End If

      Me.LimitedAccessFrame.Visible = Not Me.FullAccess.Checked

      Me.EditTransactions.Enabled = Me.ViewTransactions.Checked
      If Not Me.ViewTransactions.Checked Then
        Me.EditTransactions.Checked = False
      End If

      Me.EditRE.Enabled = Me.EditGeneral.Checked
      Me.EditMembership.Enabled = Me.EditGeneral.Checked
      Me.EditGroupsVolunteering.Enabled = Me.EditGeneral.Checked
      If Not Me.EditGeneral.Checked Then
        Me.EditRE.Checked = False
        Me.EditMembership.Checked = False
        Me.EditGroupsVolunteering.Checked = False
      End If

    End If

  End Sub
#End Region

#Region " Save, Cancel, Close "

#Region " Check for Save "

  ''' <summary>
  ''' Returns False only when the user chose to save and SaveUser refused, and callers then abort
  ''' their action. Declining discards the edits through CancelUser, which rebuilds the list.
  ''' </summary>
  Public Function CheckSave() As Boolean
    Dim Success As Boolean = True

    If Me.SaveButton.Visible And Me.FormChanged Then

      If AskToSaveChanges(Me.UserIDName.Text) Then
        Success = SaveUser()
      Else
        CancelUser()
      End If
    End If

    Return Success

  End Function

  Private Sub SaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click
    If Me.FormChanged Then
      SaveUser()
    End If
  End Sub

#End Region

#Region " Save "

  ''' <summary>
  ''' Validation runs in this order: User ID not blank, email format, then a unique User ID. The
  ''' uniqueness check skips ThisUser itself. For a new user ThisUser is Nothing, so every item is
  ''' compared. The comparison is case-insensitive, so "Bob" clashes with "bob".
  ''' </summary>
  Private Function SaveUser() As Boolean
    Dim success As Boolean = False

    If Not ValidateInput.IsNotBlank(Me.UserIDName) Then Return success
    If Not ValidateInput.IsEmailAddress(Me.Email) Then Return success

    With Me.DatabaseUsersList
      Dim DatabaseUser As objDatabaseUser
      For Each DatabaseUser In .Items
        If Not DatabaseUser.Equals(Me.ThisUser) AndAlso DatabaseUser.ToString = Me.UserIDName.Text Then
          MsgBox("This User ID is already being used.", MsgBoxStyle.ApplicationModal + MsgBoxStyle.OkOnly, Me.UserIDName.Text)
          Return success
        End If
      Next DatabaseUser
    End With

    If Me.AddUser Then
      ' The new user object is created only after validation passes, so a failed save leaves
      ' nothing behind.
      Me.ThisUser = Settings.AddDatabaseUser()
    ElseIf Me.ThisUser.IsSignedInUser Then
      ' A signed-in user renaming themselves also updates the manager's signed-in ID.
      Database_MANAGER.SignedInUserID = Me.UserIDName.Text
    End If

    With Me.ThisUser
      .UserName = Me.UserIDName.Text
      .Name = Me.UserRealName.Text
      .EmailAddress = Me.Email.Text

      With .Access
        .Item(UserAccessTypes.ADMIN) = Me.AdminAccess.Checked
        .Item(UserAccessTypes.FULL) = Me.FullAccess.Checked
        .Item(UserAccessTypes.VIEW_HOUSEHOLDS) = Me.ViewHouseholds.Checked
        .Item(UserAccessTypes.EDIT_GENERAL) = Me.EditGeneral.Checked
        .Item(UserAccessTypes.EDIT_RE) = Me.EditRE.Checked
        .Item(UserAccessTypes.EDIT_MEMBERSHIP) = Me.EditMembership.Checked
        .Item(UserAccessTypes.EDIT_GROUPS_VOLUNTEERING) = Me.EditGroupsVolunteering.Checked
        .Item(UserAccessTypes.VIEW_TRANSACTIONS) = Me.ViewTransactions.Checked
        .Item(UserAccessTypes.EDIT_TRANSACTIONS) = Me.EditTransactions.Checked
      End With

      ' For a new user, ResetPassword calls Update, which stores the user. It runs while AddUser
      ' is still True, so the welcome email is included.
      If Me.AddUser Then
        Me.ResetPassword()
        Me.AddUser = False
      Else
        .Update()
      End If
    End With

    ' The rebuild leaves nothing selected. FormChanged is cleared before reselecting by name, so
    ' the handler's CheckSave does not ask again while it reloads the saved user.
    ShowDatabaseUsers()
    Me.FormChanged = False

    With Me.DatabaseUsersList
      .SelectedIndex = .FindStringExact(Me.ThisUser.ToString)
    End With

    Return True

  End Function

#End Region

#Region " Cancel "

  ''' <summary>
  ''' Discarding works by reloading from storage. After an add it returns to the first user,
  ''' otherwise it reselects the same index, which reloads the stored values.
  ''' </summary>
  Private Sub CancelUser()
    Me.FormChanged = False
    If Me.AddUser Then
      Me.AddUser = False
      ShowDatabaseUsers(0)
    Else
      ShowDatabaseUsers(Me.DatabaseUsersList.SelectedIndex)
    End If
  End Sub

  Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
    CancelUser()
  End Sub

#End Region

#Region " Close "

  Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
    ' The modal form closes only when nothing is pending or the save succeeded.
    If CheckSave() Then
      Me.DialogResult = DialogResult.OK
    End If
  End Sub

#End Region

#End Region

#Region " User Control Buttons "

#Region " Remove User "

  Private Sub RemoveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveButton.Click
    With Me.DatabaseUsersList
      If .SelectedIndex >= 0 Then
        ' DefaultButton2 makes No the default answer for this permanent action.
        If MsgBox("PERMANENTLY remove this database user?", MsgBoxStyle.ApplicationModal + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo + MsgBoxStyle.Question, Me.ThisUser.UserName) = MsgBoxResult.Yes Then
          Me.ThisUser.Remove()
          Me.ThisUser = Nothing
          Me.FormChanged = False
          ShowDatabaseUsers(0)
        End If
      End If
    End With
  End Sub
#End Region

#Region " Add User "

  ''' <summary>
  ''' Pending edits are handled first. ClearSelected raises the selection handler, which hides the
  ''' frame, so the frame is shown again only afterwards.
  ''' </summary>
  Private Sub AddButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddButton.Click
    If Not CheckSave() Then Return

    Me.ThisUser = Nothing
    Me.AddUser = True
    Me.DatabaseUsersList.ClearSelected()
    Me.DatabaseUserFrame.Visible = True
    Me.SaveButton.Enabled = True
    Me.Cancel_Button.Enabled = True
    Me.UserIDName.ReadOnly = False
    Me.UserIDName.Clear()
    Me.UserRealName.Clear()
    Me.Email.Clear()
    Me.LastSignIn.Clear()
    Me.ClientVersion.Clear()
    Me.OSVersion.Clear()

    Me.AdminAccess.Enabled = True
    Me.AdminAccess.Checked = False
    Me.FullAccess.Checked = False
    Me.EditGeneral.Checked = False
    Me.EditRE.Checked = False
    Me.EditMembership.Checked = False
    Me.EditGroupsVolunteering.Checked = False
    Me.ViewTransactions.Checked = False
    Me.EditTransactions.Checked = False
    AdjustAccessSettings()

    Me.RemoveButton.Enabled = False
    Me.ResetButton.Enabled = False
    Me.ResendButton.Visible = False

    ' Clearing the fields above raised User_Changed, so the flag is reset and an untouched new
    ' form does not ask to save.
    Me.FormChanged = False
    Me.UserIDName.Select()

  End Sub
#End Region

#Region " Reset User "

  Private Sub ResetButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetButton.Click
    If Not CheckSave() Then Return

    With Me.DatabaseUsersList
      If .SelectedIndex >= 0 Then
        If MsgBox("Reset the password for this database user?", MsgBoxStyle.ApplicationModal + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, Me.ThisUser.UserName) = MsgBoxResult.Yes Then
          Me.ResetPassword()
        End If
      End If
    End With
  End Sub
#End Region

#Region " Resend "

  Private Sub ResendButton_Click(sender As System.Object, e As System.EventArgs) Handles ResendButton.Click
    If Not CheckSave() Then Return

    With Me.DatabaseUsersList
      If .SelectedIndex >= 0 Then
        If MsgBox("Resend initial set up information to this database user?", MsgBoxStyle.ApplicationModal + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, Me.ThisUser.UserName) = MsgBoxResult.Yes Then
          ' AddUser is raised only around ResetPassword so that the welcome email goes out before
          ' the password. No new user is created, because SaveUser is not called.
          Me.AddUser = True
          Me.ResetPassword()
          Me.AddUser = False
        End If
      End If
    End With
  End Sub
#End Region

#Region " Reset Password "

  ''' <summary>
  ''' Builds a six-character temporary password from 15 symbols, stores it with the ResetPassword
  ''' flag set, then emails it or shows it. Bytes of 240 or more are redrawn so that each symbol
  ''' comes from exactly 16 byte values. For example, byte 17 gives 17 Mod 15 + 1 = 3, and Mid,
  ''' which counts from 1, picks "3".
  ''' </summary>
  Private Sub ResetPassword()
    With Me.ThisUser

      Dim RandomString As String,
          RandomNumber As Integer

      Dim index As Integer

      RandomString = ""
      Using Generator As New System.Security.Cryptography.RNGCryptoServiceProvider
        Dim RandomBytes(0) As Byte
        For index = 1 To 6
          Do
            Generator.GetBytes(RandomBytes)
          Loop While RandomBytes(0) >= 240
          RandomNumber = (RandomBytes(0) Mod 15) + 1
          RandomString += Mid("123456789abcdef", RandomNumber, 1)
        Next
      End Using

      .Password = RandomString
      .ResetPassword = True
      .Update()

      ' Email is offered only when the user has an address and email is enabled. Otherwise the
      ' password is only shown on screen.
      If Check.IsNotBlank(.EmailAddress) And Settings.EmailEnabled Then

        If MsgBox("Temporary password: " & RandomString & vbCr & "Send email to this database user?", MsgBoxStyle.ApplicationModal + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, .UserName) = MsgBoxResult.Yes Then

          StatusBarManager.Message("Sending email to " & .EmailAddress)

          Dim MailReceivers As New Microsoft.VisualBasic.Collection
          MailReceivers.Add(.EmailAddress)

          ' The welcome email is sent from the current user's email settings, with the current
          ' user's address passed along. If it fails, the method returns, the password email is
          ' skipped and the status message is not cleared.
          If Me.AddUser Then
            Dim Message As String =
                  "You have been added as a user of the " & Database_MANAGER.DatabaseFullName & vbCrLf &
                  "Username: " & .UserName & vbCrLf &
                  "See separate email for temporary password" & vbCrLf &
                  "To set up database access "
            With CObj(My.Application)        ' Late-bound, as in Utilities.VersionID
              If .IsNetworkDeployed Then
                ' When network deployed, the update location's "<assembly>.application" file name
                ' is swapped for DeploymentWebPage, matched without regard to case.
                Message &= "go to: " & Replace(.Deployment.UpdateLocation.ToString, .Info.AssemblyName & ".application", DeploymentWebPage, Compare:=vbTextCompare)
              Else
                Message &= "contact: " & Settings.Congregation.ContactPerson
              End If
            End With

            With Settings.CurrentDatabaseUser
              If Not SendMessage(.EmailSettings, MailReceivers, Database_MANAGER.DatabaseFullName, Message, "", .EmailAddress, False) Then
                Return
              End If
            End With
          End If

          ' The password goes in a separate email from the welcome, and its send result is not
          ' checked.
          SendMessage(Settings.CurrentDatabaseUser.EmailSettings, MailReceivers, Database_MANAGER.DatabaseFullName, "Temporary password: " & RandomString, "", "", False)

          StatusBarManager.Clear()
        End If
      Else
        MsgBox("Temporary password: " & RandomString, MsgBoxStyle.ApplicationModal + MsgBoxStyle.OkOnly, .UserName)
      End If

    End With
  End Sub
#End Region

#End Region

End Class
