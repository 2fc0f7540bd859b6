' Stores Constant Contact credentials and keeps congregants (objIndividual) in step with remote
' contacts and their mailing lists through ConstantContactUtility. LoadFromRecord reads a stored
' record and calls SetCredentials, which checks the credentials with the server and sets the
' shared Available flag that every interface call tests first. ConstantContactInterface caches the
' account's lists in pLists and finds a contact by stored ID or by email. It then creates,
' updates, unsubscribes or removes that contact. Each remote call runs inside a loop that TryAgain
' allows to repeat once, and the shared AuthenticationData, Available, pLists and nextchunkID tie
' the pieces together.
Option Compare Text
Option Explicit On
Option Infer On
Option Strict On

Public NotInheritable Class ConstantContactCredentials
  Private Shared pUsername As String
  Private Shared pPassword As String
  Private Shared pAPIKey As String

  ''' <summary>
  ''' Set from the stored record; LoadFromRecord tries to validate the credentials only when this is
  ''' True.
  ''' </summary>
  Public Shared Enabled As Boolean = False
  ''' <summary>
  ''' Replaced only after a successful validation in SetCredentials; every interface call passes
  ''' this object to the utility.
  ''' </summary>
  Public Shared AuthenticationData As New ConstantContactUtility.AuthenticationData()

  Public Shared ReadOnly Property Username() As String
    Get
      Return pUsername
    End Get
  End Property
  Public Shared ReadOnly Property Password() As String
    Get
      Return pPassword
    End Get
  End Property
  Public Shared ReadOnly Property APIKey() As String
    Get
      Return pAPIKey
    End Get
  End Property
  ''' <summary>
  ''' Validity depends only on whether IsValidUserAuthentication throws. On a
  ''' ConstantAuthenticationException or ConstantException, the attempt is logged, Available is
  ''' cleared and False is returned with the earlier stored credentials untouched. Other exception
  ''' types leave this function.
  ''' </summary>
  Public Shared Function SetCredentials(ByVal NewUsername As String,
                                        ByVal NewPassword As String,
                                        ByVal NewAPIKey As String) As Boolean
    'validate credentials and exit function if invalid or exception is detected (ConstantContactInterface.Available=false)

    Dim Credentials As New ConstantContactUtility.AuthenticationData(NewAPIKey, NewUsername, NewPassword)
    Try
      ConstantContactUtility.Utility.IsValidUserAuthentication(Credentials)

    Catch ex As ConstantContactUtility.ConstantAuthenticationException
      Log(ex, NameOf(ConstantContactCredentials) & "." & NameOf(SetCredentials))
      ConstantContactInterface.Available = False
      Return False
    Catch ex As ConstantContactUtility.ConstantException
      Log(ex, NameOf(ConstantContactCredentials) & "." & NameOf(SetCredentials))
      ConstantContactInterface.Available = False
      Return False
    End Try

    ' Values are committed only after validation, so a rejected attempt cannot replace working
    ' credentials.
    pUsername = NewUsername
    pPassword = NewPassword
    pAPIKey = NewAPIKey
    AuthenticationData = Credentials
    ConstantContactInterface.Available = True
    Return True
  End Function
  Public Shared Sub LoadFromRecord(ByVal record() As String)
    ' Pads a short record to indexes 0 to 4 so the reads below cannot go out of range; padded
    ' entries are Nothing, and index 0 is never read.
    ReDim Preserve record(4)
    Enabled = ToBoolean(record(1))
    pUsername = record(2)
    ' The lowercased username is the key here, and SaveToRecord encrypts with the same lowercased
    ' form, so a change in the username's letter case still round-trips.
    pPassword = DecryptPassword(To_String(pUsername).ToLower(), record(3))
    pAPIKey = record(4)

    ' Cleared first, so a disabled record leaves the interface unavailable; only a successful
    ' SetCredentials turns it back on.
    ConstantContactInterface.Available = False
    If Enabled Then
      SetCredentials(pUsername, pPassword, pAPIKey)
    End If
  End Sub

  Public Shared Function SaveToRecord() As String()
    ' Uses the same layout LoadFromRecord reads: index 1 Enabled, 2 username, 3 encrypted
    ' password, 4 API key, with index 0 left Nothing.
    Dim record(4) As String
    record(1) = AsBoolean(Enabled)
    record(2) = Username
    record(3) = EncryptPassword(To_String(Username).ToLower(), Password)
    record(4) = APIKey
    Return record
  End Function
End Class

Public NotInheritable Class ConstantContactInterface
  ' This interface enforces the following standards thoughout the database:
  ' Optional parameters have a static fetch value, boolean = false
  ' Functions return true when database objects are in the standard state after the function completes: exist, provide required function, make no changes.
  ' Prior functions returned true if successful in accomplishing the requested action; this incorrect for unrequested changes to the database objects.
  ' To update or create an object if it does not match a requested state, specify it as the DEFAULT ACTION.
  ' To change to a requested state AND report on the impact of differences, use the EXPECTED ACTION as the function name.
  '    Use the optional REFRESH parameter to indicate an update of only the database object without error reporting.
  ' To prevent any UPDATES, use the READONLY (ONLY) action.
  ' To prevent any CHANGES and removals, set the requested state and and test for the EXPECTED results with a function parameter.
  Public Shared Available As Boolean = False
  ''' <summary>
  ''' Keyed by list Id. It stays Nothing until the first load; ValidateContactLists and
  ''' OptInDefaultList test for that.
  ''' </summary>
  Private Shared pLists As Collection = Nothing
  ''' <summary>
  ''' Highest numeric list Id seen in the last load, for example 12 after lists "3" and "12".
  ''' </summary>
  Private Shared LastContactListID As Integer = 0
  ''' <summary>
  ''' Shared paging cursor that both list loads and email searches pass to the utility.
  ''' </summary>
  Private Shared nextchunkID As String = ""

  Public Shared ReadOnly Property Lists() As Collection
    Get
      ' Every read refetches from the server, so the cache is refreshed each time this property is
      ' used.
      LoadCCLists()
      Return pLists
    End Get
  End Property
  Private Shared Sub LoadCCLists()
    ' Reset even when unavailable, so after any load pLists is an empty Collection rather than
    ' Nothing.
    pLists = New Collection
    LastContactListID = 0
    If Available Then
      Dim TryAgainFlag As Boolean = False
      Dim CCAllLists As List(Of ConstantContactBO.ContactList)

      Do
        Try
          ' Recreated on each attempt because Collection.Add throws when a key is repeated, which
          ' a retry would otherwise do.
          pLists = New Collection
          CCAllLists = ConstantContactUtility.Utility.GetUserContactListCollection(ConstantContactCredentials.AuthenticationData, nextchunkID)
          Do
            For Each list In CCAllLists
              pLists.Add(Item:=list, Key:=list.Id)
              If list.OptInDefault Then
                ' Each list flagged OptInDefault overwrites the setting, so the last one in the
                ' returned order wins.
                Databases.Settings.ConstantContactDefaultListID = list.Id
              End If
              ' CInt(list.Id) throws for a non-numeric Id, which sends control to the retry
              ' handler.
              LastContactListID = CInt(max(LastContactListID, CInt(list.Id)))
            Next
            ' Paging continues only while nextchunkID is non-blank after a fetch; a blank cursor
            ' ends the inner loop.
            If IsNotBlank(nextchunkID) Then
              CCAllLists = ConstantContactUtility.Utility.GetUserContactListCollection(ConstantContactCredentials.AuthenticationData, nextchunkID, nextchunkID)
            Else
              Exit Do
            End If
          Loop
          TryAgainFlag = False
        Catch ex As Exception
          ' On the first failure TryAgain returns True if the network is up. On the second it
          ' returns False or rethrows, so any exception other than a Constant Contact one can
          ' leave this Sub.
          TryAgainFlag = TryAgain(ex, NameOf(ConstantContactInterface) & "." & NameOf(LoadCCLists), TryAgainFlag)
        End Try
        If TryAgainFlag Then
          Continue Do
        Else
          Exit Do
        End If
      Loop
    End If
  End Sub
  Private Shared Sub ValidateContactLists(ByVal contact As ConstantContactBO.Contact)
    ' Loads only when the cache was never built; an existing cache is used even if stale.
    If pLists Is Nothing Then LoadCCLists()
    ' verify that each constant contact list still exists; remove it if necessary; set OptInSource
    With contact
      ' ToList iterates over a copy, so removing entries from ContactLists does not break the
      ' enumeration.
      For Each cl As ConstantContactBO.ContactOptInList In .ContactLists.ToList()
        If pLists.Contains(cl.ContactList.Id) Then
          cl.OptInSource = contact.OptInSource
        Else
          .ContactLists.Remove(cl)
        End If
      Next
    End With
  End Sub
  Public Shared Function UpdateContact(ByVal Congregant As objIndividual, Optional Restore As Boolean = False) As Boolean
    With Congregant
      ' With neither an ID nor an email there is nothing to sync, so the standard state holds and
      ' True is returned.
      If IsBlank(.ConstantContactID) AndAlso IsBlank(.EmailAddress) Then
        Return True
      End If
    End With

    If Available Then
      ' GetContact may return Nothing, which sends the second overload into its create branch.
      Dim CCContact As ConstantContactBO.Contact = GetContact(Congregant)
      Return UpdateContact(CCContact, Congregant, Restore)
    End If
    Return False
  End Function

  ''' <summary>
  ''' Decision order: a Removed remote contact is left alone on opt-out and is otherwise re-added to
  ''' the default list. An existing contact is unsubscribed on opt-out, taken off all lists and
  ''' marked Deleted when the email is blank, or given the default list and marked Active when
  ''' Restore is set. Without a remote contact, opt-out changes nothing and anyone else becomes a
  ''' new contact on the default list.
  ''' </summary>
  Public Shared Function UpdateContact(ByVal Contact As ConstantContactBO.Contact,
                                       ByVal Congregant As objIndividual,
                                Optional Restore As Boolean = False) As Boolean
    If Available Then
      Dim TryAgainFlag As Boolean = False
      Do
        Try
          With Congregant
            If Contact IsNot Nothing Then
              If Contact.Status = ConstantContactBO.ContactStatus.Removed Then
                If .EmailOptOut Then
                  Return True
                Else
                  'Congregant lists are never restored for removed contacts;
                  'only default opt list is added 
                  Contact.OptInSource = ConstantContactBO.ContactOptSource.ActionByVisitor
                  ' Lists already on the removed contact stay as they are; only the default list
                  ' is appended.
                  Contact.ContactLists.Add(OptInDefaultList)
                End If

              ElseIf .EmailOptOut Then
                ' Uses the congregant's stored ID rather than Contact.Id.
                ConstantContactUtility.Utility.UnsubscribeContact(ConstantContactCredentials.AuthenticationData, .ConstantContactID)
                Return True

              Else
                If IsBlank(.EmailAddress) Then
                  ConstantContactUtility.Utility.RemoveContactFromAllLists(ConstantContactCredentials.AuthenticationData, .ConstantContactID)
                  .ConstantContactStatus = ConstantContactBO.ContactStatus.Deleted
                  Return True

                ElseIf Restore Then
                  Contact.ContactLists.Add(OptInDefaultList)
                  .ConstantContactStatus = ConstantContactBO.ContactStatus.Active
                End If

                Contact.OptInSource = ConstantContactBO.ContactOptSource.ActionByVisitor
              End If

            ElseIf .EmailOptOut Then
              Return True

            Else
              Contact = New ConstantContactBO.Contact
              With Contact
                .OptInSource = ConstantContactBO.ContactOptSource.ActionByVisitor
                .ContactLists.Add(OptInDefaultList)
              End With
            End If
            CopyCongregantToContact(Congregant, Contact)
            ' A known ID goes through UpdateContactFullForm, whose result is returned; otherwise
            ' the contact is created and True is returned.
            If IsNotBlank(.ConstantContactID) Then
              Return UpdateContactFullForm(Contact)
            Else
              Contact = ConstantContactUtility.Utility.CreateNewContact(ConstantContactCredentials.AuthenticationData, Contact)
              ' Storing the new Id lets later lookups go straight to GetContactDetailsById instead
              ' of searching by email.
              .ConstantContactID = Contact.Id
            End If
          End With
          Return True
        Catch ex As Exception
          TryAgainFlag = TryAgain(ex, NameOf(ConstantContactInterface) & "." & NameOf(UpdateContact), TryAgainFlag)
          If TryAgainFlag Then
            Continue Do
          Else
            Log(ex, NameOf(ConstantContactInterface) & "." & NameOf(UpdateContact) & ":" & Congregant.Name)
            Exit Do
          End If
        End Try
      Loop
    End If
    Return False
  End Function
  Public Shared Function UpdateContactFullForm(ByVal contact As ConstantContactBO.Contact) As Boolean
    With contact
      ' ValidateContactLists copies the contact's OptInSource onto each kept list, so None is
      ' replaced first.
      If .OptInSource = ConstantContactBO.ContactOptSource.None Then
        .OptInSource = ConstantContactBO.ContactOptSource.ActionByVisitor
      End If
    End With
    ' Lists deleted on the server are dropped before sending, so the update does not refer to
    ' them.
    ValidateContactLists(contact)
    Dim TryAgainFlag As Boolean = False
    Do
      Try
        ConstantContactUtility.Utility.UpdateContactFullForm(ConstantContactCredentials.AuthenticationData, contact)
        Return True
      Catch ex As Exception
        TryAgainFlag = TryAgain(ex, NameOf(ConstantContactInterface) & "." & NameOf(UpdateContactFullForm), TryAgainFlag)
        If TryAgainFlag Then
          Continue Do
        Else
          Log(ex, NameOf(ConstantContactInterface) & "." & NameOf(UpdateContactFullForm) & ":" & contact.Name)
          Exit Do
        End If
      End Try
    Loop
    Return False
  End Function

  Public Shared ReadOnly Property OptInDefaultList(Optional ByVal OptInSource As ConstantContactBO.ContactOptSource = ConstantContactBO.ContactOptSource.ActionByVisitor) As ConstantContactBO.ContactOptInList
    Get
      ' Built fresh on each read, stamped with the current UTC time and the requested OptInSource.
      If pLists Is Nothing Then LoadCCLists()
      Dim list As New ConstantContactBO.ContactOptInList
      With list
        ' A default Id missing from the cache is replaced by the first cached list (Collection is
        ' 1-based) and saved to settings; with an empty cache pLists(1) throws to the caller.
        If Not pLists.Contains(Databases.Settings.ConstantContactDefaultListID) Then
          Databases.Settings.ConstantContactDefaultListID = CType(pLists(1), ConstantContactBO.ContactList).Id
        End If
        .ContactList = CType(pLists(Databases.Settings.ConstantContactDefaultListID), ConstantContactBO.ContactList)
        .OptInSource = OptInSource
        .OptInTime = Now.ToUniversalTime()
      End With
      Return list
    End Get
  End Property
  Public Shared Function GetSubscribedLists(ByVal Congregant As objIndividual) As Collection
    If Available Then
      ' Cleared before the lookup, so a contact that is not found yields an empty collection;
      ' Nothing is returned only when unavailable.
      Congregant.EmailLists.Clear()
      Dim CCContact As ConstantContactBO.Contact = GetContact(Congregant)
      If CCContact IsNot Nothing Then
        For Each cl In CCContact.ContactLists
          ' Both key and item are the list Id, so UpdateSubscribedLists can look each selection up
          ' in pLists by that key.
          Congregant.EmailLists.Add(key:=cl.ContactList.Id, Item:=cl.ContactList.Id)
        Next
      End If
      Return Congregant.EmailLists
    End If
    Return Nothing
  End Function

  Public Shared Function UpdateSubscribedLists(ByVal Congregant As objIndividual) As Boolean
    If Available Then
      Dim CCContact As ConstantContactBO.Contact = GetContact(Congregant)
      If CCContact Is Nothing Then
        ' A congregant without a remote contact is first synced through UpdateContact and then
        ' fetched again.
        If UpdateContact(Congregant) Then CCContact = GetContact(Congregant)
      End If
      If CCContact IsNot Nothing Then
        Dim TryAgainFlag As Boolean = False
        Do
          Try
            With Congregant
              ' An empty selection means taking the contact off every list, done directly without
              ' a full-form update.
              If .EmailLists.Count = 0 Then
                ConstantContactUtility.Utility.RemoveContactFromAllLists(ConstantContactCredentials.AuthenticationData, CCContact.Id)
                Return True
              Else
                With CCContact
                  Dim SelectedList As ConstantContactBO.ContactOptInList
                  ' Set before the loop because each selected list copies this source.
                  .OptInSource = ConstantContactBO.ContactOptSource.ActionByVisitor
                  .ContactLists.Clear()
                  For Each selection As String In Congregant.EmailLists
                    SelectedList = New ConstantContactBO.ContactOptInList
                    With SelectedList
                      ' A selected Id that is not in the cache makes the lookup throw, which is
                      ' handled by the retry loop below.
                      .ContactList = CType(pLists(selection), ConstantContactBO.ContactList)
                      .OptInSource = CCContact.OptInSource
                      .OptInTime = Now.ToUniversalTime()
                    End With
                    CCContact.ContactLists.Add(SelectedList)
                  Next
                End With
              End If
              Return UpdateContactFullForm(CCContact)
            End With
          Catch ex As Exception
            ' Logged under the label UpdateContactLists rather than this method's name.
            TryAgainFlag = TryAgain(ex, NameOf(ConstantContactInterface) & ".UpdateContactLists", TryAgainFlag)
            If TryAgainFlag Then
              Continue Do
            Else
              Log(ex, NameOf(ConstantContactInterface) & ".UpdateContactLists" & ":" & Congregant.Name)
              Exit Do
            End If
          End Try
        Loop
      End If
    End If
    Return False
  End Function

  Public Shared Function RemoveContact(ByVal Congregant As objIndividual) As Boolean
    If Available Then
      Dim CCContact As ConstantContactBO.Contact = GetContact(Congregant)
      Return RemoveContact(CCContact)
    End If
    Return False
  End Function

  Public Shared Function RemoveContact(ByVal Contact As ConstantContactBO.Contact) As Boolean
    If Available AndAlso Contact IsNot Nothing Then
      ' A contact already Removed counts as done and makes no server call.
      If Contact.Status = ConstantContactBO.ContactStatus.Removed Then Return True
      Dim TryAgainFlag As Boolean = False
      Do
        Try
          ' Removal here means taking the contact off all lists, not deleting the contact record.
          ConstantContactUtility.Utility.RemoveContactFromAllLists(ConstantContactCredentials.AuthenticationData, Contact.Id)
          Return True
        Catch ex As Exception
          TryAgainFlag = TryAgain(ex, NameOf(ConstantContactInterface) & "." & NameOf(RemoveContact), TryAgainFlag)
          If TryAgainFlag Then
            Continue Do
          Else
            Log(ex, NameOf(ConstantContactInterface) & "." & NameOf(RemoveContact) & ":" & Contact.Name)
            Exit Do
          End If
        End Try
      Loop
    End If
    Return False
  End Function

  Private Shared Function GetContact(ByVal Congregant As objIndividual) As ConstantContactBO.Contact
    If Available Then
      Dim TryAgainFlag As Boolean = False
      Do
        Try
          With Congregant
SearchCCForContact:
            Dim list As List(Of ConstantContactBO.Contact)
            ' Searches by lowercased email only when no ID is stored. Exactly one match adopts
            ' that ID and status; zero or several matches leave the ID blank and lead to Nothing.
            If IsBlank(.ConstantContactID) AndAlso IsNotBlank(.EmailAddress) Then
              list = ConstantContactUtility.Utility.SearchContactByEmail(ConstantContactCredentials.AuthenticationData, New String() {.EmailAddress.ToLower}, nextchunkID)
              If list.Count = 1 Then
                .ConstantContactID = list(0).Id
                .ConstantContactStatus = list(0).Status
              End If
            End If
            If IsNotBlank(.ConstantContactID) Then
              Try
                Return ConstantContactUtility.Utility.GetContactDetailsById(ConstantContactCredentials.AuthenticationData, .ConstantContactID)
              Catch ex As Exception
                ' Under Option Compare Text this message test ignores letter case, but the wording
                ' must otherwise match exactly.
                If TypeOf ex Is ConstantContactUtility.ConstantException AndAlso ex.Message = "Contact with ID '" & .ConstantContactID & "' does not exist." Then
                  .ConstantContactID = ""
                  .ConstantContactStatus = Nothing
                  ' Clearing the stale ID and jumping back makes the email search run again; with
                  ' a blank email it is skipped and the function returns Nothing.
                  GoTo SearchCCForContact
                Else
                  ' Rethrown to the outer handler so TryAgain decides whether to repeat the
                  ' lookup.
                  Throw
                End If
              End Try
            End If
          End With
        Catch ex As Exception
          TryAgainFlag = TryAgain(ex, NameOf(ConstantContactInterface) & "." & NameOf(GetContact) & "-Congregant", TryAgainFlag)
          If TryAgainFlag Then
            Continue Do
          Else
            Log(ex, NameOf(ConstantContactInterface) & "." & NameOf(GetContact) & "-Congregant:" & Congregant.Name)
            Exit Do
          End If
        End Try
        ' Reached when no ID could be found or fetched, ending the loop so Nothing is returned.
        Exit Do
      Loop
    End If
    Return Nothing
  End Function
  ''' <summary>
  ''' Unlike the congregant overload, this one stores nothing and fetches details only when the
  ''' email search returns exactly one contact.
  ''' </summary>
  Public Shared Function GetContact(ByVal EmailAddress As String) As ConstantContactBO.Contact
    If Available Then
      Dim TryAgainFlag As Boolean = False
      Do
        Try
          Dim list As List(Of ConstantContactBO.Contact) = ConstantContactUtility.Utility.SearchContactByEmail(ConstantContactCredentials.AuthenticationData, New String() {EmailAddress.ToLower}, nextchunkID)
          If list.Count = 1 Then
            Return ConstantContactUtility.Utility.GetContactDetailsById(ConstantContactCredentials.AuthenticationData, list(0).Id)
          Else
            Return Nothing
          End If
        Catch ex As Exception
          TryAgainFlag = TryAgain(ex, NameOf(ConstantContactInterface) & "." & NameOf(GetContact) & "-EmailAddress", TryAgainFlag)
          If TryAgainFlag Then
            Continue Do
          Else
            Log(ex, NameOf(ConstantContactInterface) & "." & NameOf(GetContact) & "-EmailAddress:" & EmailAddress)
            Exit Do
          End If
        End Try
      Loop
    End If
    Return Nothing
  End Function
  Public Shared Sub CopyCongregantToContact(ByVal Congregant As objIndividual, ByVal Contact As ConstantContactBO.Contact)
    With Congregant
      ' When SharedConstantContactID is set, the remote first and last names are left as they are
      ' and only the email is copied.
      If Not .SharedConstantContactID Then
        Contact.FirstName = .TitleFirstName
        Contact.LastName = .LastNameSuffix
      End If
      Contact.EmailAddress = .EmailAddress
    End With
  End Sub
  Public Shared Sub UNUSED_CopyContactToCongregant(ByVal Contact As ConstantContactBO.Contact, ByVal Congregant As objIndividual)
    With Congregant
      .EmailAddress = Contact.EmailAddress
    End With
  End Sub
  ''' <summary>
  ''' Callers pass their previous flag, which allows at most one retry. The first failure is logged,
  ''' waits 100 ms and returns True when the network is up; otherwise it shows a message and returns
  ''' False. On the second failure, an authentication error clears Available, a ConstantException
  ''' returns False, and any other exception is rethrown. For example, one failure repeats the loop
  ''' and a second ends it.
  ''' </summary>
  Private Shared Function TryAgain(e As Exception, sourceinfo As String, ReTryFlag As Boolean) As Boolean
    'ExceptionHandling: ConstantAuthenticationException should always terminate the class
    'ExceptionHandling: ConstantException proceed normally unless retried
    'ExceptionHandling: all other exceptions should be logged
    If ReTryFlag Then
      ' An authentication error disables the interface only on the repeated attempt; the first one
      ' is just logged and retried.
      If TypeOf e Is ConstantContactUtility.ConstantAuthenticationException Then
        Available = False
        Return False
      ElseIf TypeOf e Is ConstantContactUtility.ConstantException Then
        Return False
      Else
        Throw e
      End If
    Else
      Log(e, sourceinfo & "(TryAgain)")
      If My.Computer.Network.IsAvailable Then
        Threading.Thread.Sleep(100)
        Return True
      Else
        MsgBox("Network connection is not available.", MsgBoxStyle.Exclamation, My.Resources.DatabaseName)
        Return False
      End If
    End If
  End Function
End Class
