' Reconciles the congregants in the "Individuals" worksheet with the contacts held in Constant
' Contact, on a BackgroundWorker that the constructor starts. The worker reads every page of
' contacts and loads the congregants whose affiliation type is "C". It matches each contact to
' congregants by stored contact ID, then by email, and syncs IDs, status and email between the two
' sides. Unless in audit mode, it then fetches, searches for or creates a contact for each
' congregant left unmatched. Contacts with no congregant form the result, which RunWorkerCompleted
' stores before setting SyncCompleted for the waiting methods. Option Compare Text makes every =
' and <> on IDs and emails case-insensitive.
Option Compare Text

Imports System.ComponentModel
Imports ConstantContactBO
Imports ConstantContactUtility
Imports CalsaTor.Databases

Public Class ConstantContactSync
Implements IDisposable

    ''' <summary>
    ''' The constructor creates and starts this worker, and its DoWork and RunWorkerCompleted
    ''' handlers carry the whole sync. Dispose cancels it and waits until it is no longer busy.
    ''' </summary>
    Private WithEvents CCSyncWorker As BackgroundWorker = Nothing
    ''' <summary>
    ''' IndividualSync only checks HasValue. If a completed sync is on record, Constant Contact's
    ''' email is taken; if not, the congregant's data is pushed to Constant Contact instead.
    ''' </summary>
    Private LastTimeConstantContactSyncCompleted As DateTime? = Nothing
    Private CongregantsDB As DatabaseInstance = Nothing
    ''' <summary>
    ''' When True, no congregant record is updated, the second pass over unmatched congregants is
    ''' skipped and the completion time is not saved.
    ''' </summary>
    Private AuditOnly As Boolean = False

    ''' <summary>
    ''' ContactID and ContactEmailAddress are the inputs of the Match predicates passed to
    ''' List.FindAll, so each must be set just before the FindAll that uses it.
    ''' </summary>
    Private ContactID As String = ""
    Private ContactEmailAddress As String = ""
    Private RecordID As String = ""
    ''' <summary>
    ''' Starts True and is set False in the constructor just before the worker starts. Only
    ''' RunWorkerCompleted sets it back to True, whether the run succeeded, failed or was cancelled.
    ''' </summary>
    Private SyncCompleted As Boolean = True
    ''' <summary>
    ''' Stays Nothing unless the worker finished without an error or a cancel.
    ''' </summary>
    Private UnmatchedContactsList As List(Of Contact) = Nothing

#Region "Dispose and Shutdown"

    Private disposed As Boolean = False
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' This object will be cleaned up by the Dispose method.
        ' Therefore, you should call GC.SupressFinalize to
        ' take this object off the finalization queue
        ' and prevent finalization code for this object
        ' from executing a second time.
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overloads Sub Dispose(ByVal disposing As Boolean)

        ' Check to see if Dispose has already been called.
        If Not Me.disposed Then
            ' If disposing equals true, dispose all managed
            ' and unmanaged resources.
            If disposing Then
                ' Dispose managed resources.
                Try
                    ' DoWork checks for cancellation only between pages, contacts and congregants,
                    ' so this loop waits for the worker to stop. DoEvents lets RunWorkerCompleted,
                    ' which calls EndUpdate on CongregantsDB, be delivered through the message
                    ' loop before the database is disposed below.
                    If CCSyncWorker IsNot Nothing Then
                        CCSyncWorker.CancelAsync()
                        Do While CCSyncWorker IsNot Nothing AndAlso CCSyncWorker.IsBusy
                            System.Threading.Thread.Sleep(10)
                            Application.DoEvents()
                        Loop
                    End If
                    If CongregantsDB IsNot Nothing Then
                        CongregantsDB.Dispose()
                    End If
                Catch
                Finally
                    ' Errors during shutdown are swallowed, and the references are dropped in
                    ' every case.
                    CCSyncWorker = Nothing
                    CongregantsDB = Nothing
                End Try
            End If

            ' Once set, later Dispose calls do nothing.
            disposed = True
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Opens the worksheet, loads the last sync time and starts the worker at once, so the sync is
    ''' already running when New returns. Callers wait through UnmatchedContacts or
    ''' WaitForCCSyncToComplete.
    ''' </summary>
    Public Sub New(RecordsDatabaseFile As GoogleSpreadsheet, Optional AuditOnly As Boolean = False)

        CongregantsDB = New DatabaseInstance(RecordsDatabaseFile.AccessWorksheet("Individuals", False, False))
        If CongregantsDB Is Nothing Then Return

        Me.AuditOnly = AuditOnly
        If AuditOnly Then
            LastTimeConstantContactSyncCompleted = Nothing
        End If
        ' RunWorkerCompleted saves this as local Now, and it is converted to UTC here on reading.
        LastTimeConstantContactSyncCompleted = Databases.Settings.LastTimeConstantContactSyncCompleted
        If LastTimeConstantContactSyncCompleted.HasValue Then
            LastTimeConstantContactSyncCompleted = LastTimeConstantContactSyncCompleted.Value.ToUniversalTime
        End If
        SyncCompleted = False
        ' Collection is 1-based, so DoWork reads the database back as Arguments(1).
        Dim Arguments As New Collection
        Arguments.Add(CongregantsDB)

        CCSyncWorker = New BackgroundWorker
        CCSyncWorker.WorkerSupportsCancellation = True

        CCSyncWorker.RunWorkerAsync(Arguments)
    End Sub

    ''' <summary>
    ''' Returns Nothing if the sync was cancelled or failed. A call after completion returns the
    ''' stored result.
    ''' </summary>
    Public Function UnmatchedContacts() As List(Of Contact)
        WaitForCCSyncToComplete()
        Return UnmatchedContactsList
    End Function

    ''' <summary>
    ''' Polls every 100 ms and pumps messages, so that RunWorkerCompleted, which sets SyncCompleted,
    ''' can run when it is raised on this thread.
    ''' </summary>
    Public Sub WaitForCCSyncToComplete()

        Do While Not SyncCompleted
            System.Threading.Thread.Sleep(100) : Application.DoEvents()
        Loop

    End Sub

    ''' <summary>
    ''' Runs on the worker thread in two passes. The first goes over every Constant Contact contact;
    ''' the second, outside audit mode, goes over each congregant the first pass did not mark
    ''' ConstantContactMatched. A cancel request jumps to SyncCancelled.
    ''' </summary>
    Private Sub CCSyncWorker_DoWork(ByVal worker As Object, ByVal e As DoWorkEventArgs) Handles CCSyncWorker.DoWork

        Dim BackgroundWorker = CType(worker, BackgroundWorker)
        Dim Arguments As Collection = CType(e.Argument, Collection)
        Dim CongregantsDB As DatabaseInstance = CType(Arguments(1), DatabaseInstance)

        Dim AllConstantContactContacts As New List(Of Contact)
        Dim AllCongregants As New List(Of objIndividual)
        Dim ContactsFound As List(Of Contact)
        Dim CongregantsFound As New List(Of objIndividual)
        Dim UnmatchedCongregants As New List(Of Contact)
        ' Starts empty, so a run that matches every contact returns an empty list rather than
        ' Nothing.
        e.Result = New List(Of Contact)
        Dim NextToken As String = ""

        Try
            ' Pages are fetched until NextToken is blank. A failure part way through is
            ' logged and ends the sync as failed.
            ContactsFound = Utility.GetContactCollection(ConstantContactCredentials.AuthenticationData, NextToken)
            Do
                If BackgroundWorker.CancellationPending Then GoTo SyncCancelled
                For Each CC In ContactsFound
                    AllConstantContactContacts.Add(CC)
                Next
                If Check.IsNotBlank(NextToken) Then
                    ContactsFound = Utility.GetContactCollection(ConstantContactCredentials.AuthenticationData, NextToken, NextToken)
                Else
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            ExceptionHandling.Log(ex, "CCSyncWorker.GetContactCollection")
            ' Rethrown, so the worker ends with e.Error set; RunWorkerCompleted then logs it and
            ' leaves the result Nothing.
            Throw
        End Try

        With CongregantsDB
            ' BeginUpdate is paired with EndUpdate in RunWorkerCompleted, which runs on success,
            ' failure or cancel.
            For Each CongregantRecord In .RecordsByQuery("affiliationtype", "C", False)
                AllCongregants.Add(New objIndividual(CongregantRecord))
            Next
            .BeginUpdate()
        End With

        For Each CC In AllConstantContactContacts
            If BackgroundWorker.CancellationPending Then GoTo SyncCancelled
            ContactID = CC.Id
            ' Matches by stored contact ID first, and by email only when no congregant holds the
            ' ID.
            CongregantsFound = AllCongregants.FindAll(AddressOf MatchContactID)
            If CongregantsFound.Count = 0 Then
                ContactEmailAddress = CC.EmailAddress
                CongregantsFound = AllCongregants.FindAll(AddressOf MatchContactEmailAddress)
            End If
            If CongregantsFound.Count > 0 Then
                If Not AuditOnly Then
                    For Each Cong In CongregantsFound
                        With Cong
                            Dim UpdateCongregant As Boolean = False
                            ' A sole match no longer shares its ID, so any stale shared flag is
                            ' cleared.
                            If CongregantsFound.Count = 1 Then
                                If .SharedConstantContactID Then
                                    .SharedConstantContactID = False
                                    UpdateCongregant = True
                                End If
                            Else ' More than one Congregant has the same ConstantContactID
                                ' Only the first two emails are compared. If they differ, a
                                ' congregant whose email is not the contact's loses the ID, skips
                                ' IndividualSync and stays unmatched for the second pass. Example:
                                ' A (a@x) and B (b@x) both hold ID 7, and contact 7 has a@x. B is
                                ' cleared, while A is flagged shared and synced. Had both been
                                ' a@x, both would be flagged shared.
                                If CongregantsFound(0).EmailAddress <> CongregantsFound(1).EmailAddress AndAlso .EmailAddress <> CC.EmailAddress Then
                                    .ConstantContactID = ""
                                    .SharedConstantContactID = False
                                    UpdateCongregant = True
                                    GoTo SkipToNextCongregantMatch
                                ElseIf Not .SharedConstantContactID Then
                                    .SharedConstantContactID = True
                                    UpdateCongregant = True
                                End If
                            End If
                            UpdateCongregant = IndividualSync(CC, Cong, UpdateCongregant)
                            ' Marks the congregant as handled, so the second pass skips it.
                            .ConstantContactMatched = True
SkipToNextCongregantMatch:
                            If UpdateCongregant Then
                                .Editor = "CCSync"
                                .Update()
                            End If
                        End With
                    Next Cong
                End If
            Else
                ' Audit runs fetch the full details of each unmatched contact before returning it.
                If AuditOnly Then
                    CC = Utility.GetContactDetailsById(ConstantContactCredentials.AuthenticationData, CC.Id)
                End If
                CType(e.Result, List(Of Contact)).Add(CC) 'If this contact doesn't match any congregant, then add to the result
            End If
        Next CC

        ' The second pass covers congregants no contact matched, including those whose ID was
        ' cleared above.
        If Not AuditOnly Then
            For Each Cong In AllCongregants
                If BackgroundWorker.CancellationPending Then GoTo SyncCancelled
                With Cong
                    If Not .ConstantContactMatched Then
                        Dim UpdateCongregant As Boolean = False
                        ' For a shared-flagged congregant, the holders of its ID are recounted. If
                        ' two or more hold it and the first two emails differ, its ID is cleared.
                        ' The list is then emptied, so the email search decides instead. The
                        ' shared flag is dropped when exactly one congregant has that email, or
                        ' when this congregant alone holds the ID.
                        If .SharedConstantContactID Then
                            ContactID = .ConstantContactID
                            CongregantsFound = AllCongregants.FindAll(AddressOf MatchContactID)
                            If CongregantsFound.Count > 1 Then
                                If CongregantsFound(0).EmailAddress <> CongregantsFound(1).EmailAddress Then
                                    .ConstantContactID = ""
                                    UpdateCongregant = True
                                End If
                                CongregantsFound.Clear()
                            End If
                            If CongregantsFound.Count = 0 Then
                                ContactEmailAddress = .EmailAddress
                                CongregantsFound = AllCongregants.FindAll(AddressOf MatchContactEmailAddress)
                            End If
                            If CongregantsFound.Count = 1 Then
                                .SharedConstantContactID = False
                                UpdateCongregant = True
                            End If
                        End If
                        ' Any failure fetching the contact clears the ID, so the search and create
                        ' steps below run instead.
                        If Check.IsNotBlank(.ConstantContactID) Then
                            Try
                                Dim CC As Contact = Utility.GetContactDetailsById(ConstantContactCredentials.AuthenticationData, .ConstantContactID)
                                UpdateCongregant = IndividualSync(CC, Cong, UpdateCongregant)
                            Catch
                                .ConstantContactID = ""
                                UpdateCongregant = True
                            End Try
                        End If
                        ' Only active congregants with an email are searched for or created in
                        ' Constant Contact.
                        If Check.IsBlank(.ConstantContactID) Then
                            If .IsActive Then
                                If Check.IsNotBlank(.EmailAddress) Then
                                    Dim CC_Contact As Contact = Nothing
                                    Dim SearchFailed As Boolean = False
                                    Try
                                        NextToken = ""
                                        Dim EmailAddresses() As String = {.EmailAddress.ToLower.Trim}
                                        Dim SearchResults As List(Of Contact) = Utility.SearchContactByEmail(ConstantContactCredentials.AuthenticationData, EmailAddresses, NextToken)
                                        ' Links only on exactly one result. A failed search is
                                        ' logged and no new contact is created.
                                        If SearchResults.Count = 1 Then
                                            CC_Contact = SearchResults(0)
                                            .ConstantContactID = CC_Contact.Id
                                            .ConstantContactStatus = CC_Contact.Status
                                            UpdateCongregant = True
                                        End If
                                    Catch ex As Exception
                                        ExceptionHandling.Log(ex, "CCSyncWorker.SearchContactByEmail:" & .Name)
                                        SearchFailed = True
                                    End Try
                                    ' A contact is created only when the search did not fail, did
                                    ' not return exactly one contact, and the congregant has not
                                    ' opted out. The new contact goes on the default opt-in list
                                    ' with owner action as its source.
                                    If CC_Contact Is Nothing AndAlso Not SearchFailed AndAlso Not .EmailOptOut Then
                                        Try
                                            CC_Contact = New Contact
                                            CC_Contact.OptInSource = ContactOptSource.ActionByOwner
                                            CC_Contact.ContactLists.Add(ConstantContactInterface.OptInDefaultList(ContactOptSource.ActionByOwner))
                                            ConstantContactInterface.CopyCongregantToContact(Cong, CC_Contact)
                                            CC_Contact = Utility.CreateNewContact(ConstantContactCredentials.AuthenticationData, CC_Contact)
                                            .ConstantContactID = CC_Contact.Id
                                            .ConstantContactStatus = CC_Contact.Status
                                            UpdateCongregant = True
                                        Catch ex As Exception
                                            ' A failed create is logged, and the congregant is
                                            ' left without an ID.
                                            ExceptionHandling.Log(ex, "CCSyncWorker.CreateNewContact:" & .Name)
                                        End Try
                                    End If
                                End If
                            End If
                        End If
                        If UpdateCongregant Then
                            .Editor = "CCSync"
                            .Update()
                        End If
                    End If
                End With
            Next Cong
        End If
SyncCancelled:
        ' Reached by normal completion or by the GoTo on cancel; e.Cancel tells RunWorkerCompleted
        ' not to keep the result.
        e.Cancel = BackgroundWorker.CancellationPending

    End Sub

    ''' <summary>
    ''' Returns the incoming UpdateCongregant OR-ed with whether this call changed the congregant,
    ''' so callers can chain it. The contact's ID is always copied to the congregant first.
    ''' </summary>
    Private Function IndividualSync(Contact As Contact, Congregant As objIndividual, UpdateCongregant As Boolean) As Boolean
        With Congregant
            If .ConstantContactID <> Contact.Id Then
                .ConstantContactID = Contact.Id
                UpdateCongregant = True
            End If

            ' A pending local change is pushed instead of pulled: Removed status removes the
            ' contact, any other status updates it. The flag stays set if the push reports
            ' failure, and is simply dropped when there is neither an ID nor an email to push to.
            If .MissedConstantContactUpdate Then
                If Check.IsNotBlank(.ConstantContactID) Or Check.IsNotBlank(.EmailAddress) Then
                    If .ConstantContactStatus = ContactStatus.Removed Then
                        .MissedConstantContactUpdate = Not ConstantContactInterface.RemoveContact(Congregant)
                    Else
                        .MissedConstantContactUpdate = Not ConstantContactInterface.UpdateContact(Contact, Congregant, False)
                    End If
                Else
                    .MissedConstantContactUpdate = False
                End If
                UpdateCongregant = True
            Else
                If .ConstantContactStatus <> Contact.Status Then
                    .ConstantContactStatus = Contact.Status
                    UpdateCongregant = True
                End If
                ' Only active contacts compare emails, and case-only differences are ignored.
                ' After a previous completed sync, Constant Contact's email is taken. On a first
                ' sync, an active congregant who has not opted out is written to Constant Contact,
                ' and a failed write is kept as a missed update.
                If Contact.Status = ContactStatus.Active AndAlso .EmailAddress <> Contact.EmailAddress Then
                    If LastTimeConstantContactSyncCompleted.HasValue Then
                        .EmailAddress = Contact.EmailAddress
                        UpdateCongregant = True
                    ElseIf .IsActive AndAlso Not .EmailOptOut Then
                        ConstantContactInterface.CopyCongregantToContact(Congregant, Contact)
                        Contact.OptInSource = ContactOptSource.ActionByOwner
                        .MissedConstantContactUpdate = Not ConstantContactInterface.UpdateContactFullForm(Contact)
                        If .MissedConstantContactUpdate Then UpdateCongregant = True
                    End If
                End If
            End If
        End With
        Return UpdateCongregant
    End Function

    'Search criteria is a specific CCID
    Private Function MatchCCContactID(Contact As Contact) As Boolean
        Return (Contact.Id = ContactID)
    End Function

    'Search criteria is a congregant's ConstantContactID
    Private Function MatchContactID(Cong As objIndividual) As Boolean
        Return (Cong.ConstantContactID = ContactID)
    End Function

    'Search criteria is a congregant's email address
    Private Function MatchContactEmailAddress(Cong As objIndividual) As Boolean
        Return (Cong.EmailAddress = ContactEmailAddress)
    End Function
    'Search criteria is a household recordID
    Private Function MatchRecordID(Household As objHousehold) As Boolean
        Return (Household.RecordID = RecordID)
    End Function

    ''' <summary>
    ''' Runs once when DoWork ends, whether it finished, threw or was cancelled. EndUpdate comes
    ''' first, so the worksheet update begun in DoWork is closed in every case.
    ''' </summary>
    Private Sub CCSyncWorker_RunWorkerCompleted(ByVal worker As Object, ByVal e As RunWorkerCompletedEventArgs) Handles CCSyncWorker.RunWorkerCompleted
        CongregantsDB.EndUpdate()
        If e.Error IsNot Nothing Then
            ExceptionHandling.Log(e.Error, "ConstantContactSync.SyncWorker_DoWork")
        End If
        ' The completion time is saved only for a full run outside audit mode; cancelled, failed
        ' and audit runs keep the previous value.
        If Not e.Cancelled And e.Error Is Nothing Then
            UnmatchedContactsList = CType(e.Result, List(Of Contact))
            If Not AuditOnly Then
                Databases.Settings.LastTimeConstantContactSyncCompleted = Now
            End If
        End If
        ' Set last, so waiters find UnmatchedContactsList already stored.
        SyncCompleted = True
    End Sub

End Class
