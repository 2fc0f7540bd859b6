Public Class Database_MANAGER : Implements IDisposable
    Public Shared DatabaseFullName As String = My.Resources.DatabaseName & " Congregation Database"
    ''' <summary>
    ''' The array is sized to the number of UserAccessTypes names and indexed by enum value, so the
    ''' values must run from 0 without gaps.
    ''' </summary>
    Public Shared UserAccess(UserAccessTypes.GetNames(GetType(UserAccessTypes)).Length - 1) As Boolean
    Public Shared SignedInUserID As String
    Public Shared SignedInUserPassword As String
    Public Shared ShowFiscalYearReminder As Boolean = False

    ''' <summary>
    ''' These are in minutes; the workers convert them to milliseconds and count in one-second
    ''' sleeps.
    ''' </summary>
    Private Const WaitToStartBackupMins = 5
    Private Const BackupIntervalMins = 60
    Private Const ConstantContactSyncIntervalMins = 60
    Private Const MinimumWindowsVersion As Decimal = 6.1

    Private colOpenDatabases As New Collection
    Private SettingsDatabaseFile As GoogleSpreadsheet                 'File containing Settings database spreadsheet
    Private RecordsDatabaseFile As GoogleSpreadsheet        'File containing Individuals and Classes database spreadsheet
    Private FinanceDatabaseFile As GoogleSpreadsheet          'Spreadsheets in the File containing Finance database spreadsheets
    Private TransactionsDatabaseFile1 As GoogleSpreadsheet
    Private TransactionsDatabaseFile2 As GoogleSpreadsheet
    Private TransactionsDatabaseFile3 As GoogleSpreadsheet
    Private TransactionsDatabaseFile4 As GoogleSpreadsheet
    Private TransactionsDatabaseFile5 As GoogleSpreadsheet
    Private LastCheckVersionControl As Date             'Used to keep track of how long since last run
    Private WithEvents BackupWorker As System.ComponentModel.BackgroundWorker = Nothing
    Private CCSync As ConstantContactSync
    Private WithEvents BackgroundCCSync As System.ComponentModel.BackgroundWorker = Nothing

    Private disposed As Boolean = False

    ' Dispose() calls Dispose(True)
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' This object will be cleaned up by the Dispose method.
        ' Therefore, you should call GC.SupressFinalize to
        ' take this object off the finalization queue 
        ' and prevent finalization code for this object
        ' from executing a second time.
        GC.SuppressFinalize(Me)
    End Sub

    ' Dispose(disposing As Boolean) executes in two distinct scenarios.
    ' If disposing equals true, the method has been called directly
    ' or indirectly by a user's code. Managed and unmanaged resources
    ' can be disposed.
    ' If disposing equals false, the method has been called by the 
    ' runtime from inside the finalizer and you should not reference 
    ' other objects. Only unmanaged resources can be disposed.
    Private Sub Dispose(disposing As Boolean)
        ' Check to see if Dispose has already been called.
        If Not disposed Then
            ' If disposing equals true, dispose all managed 
            ' and unmanaged resources.
            If disposing Then
                Try
                    'Close all open databases
                    If BackupWorker IsNot Nothing Then
                        BackupWorker.CancelAsync()
                        ' The worker's completion and progress events are raised on this UI
                        ' thread, so DoEvents lets them run during the wait. The worker checks for
                        ' cancellation about once a second, but a Backup_File already under way
                        ' finishes first.
                        While BackupWorker IsNot Nothing AndAlso BackupWorker.IsBusy
                            System.Threading.Thread.Sleep(10) 'Give the backup the time it needs to complete
                            Application.DoEvents()
                        End While
                    End If
                    If BackgroundCCSync IsNot Nothing Then
                        BackgroundCCSync.CancelAsync()
                        ' Same wait as above. This worker only sleeps between intervals, so it
                        ' stops within about a second.
                        While BackgroundCCSync IsNot Nothing AndAlso BackgroundCCSync.IsBusy
                            System.Threading.Thread.Sleep(10) 'Give the sync the time it needs to complete
                            Application.DoEvents()
                        End While
                    End If
                    If colOpenDatabases IsNot Nothing Then
                        ' Entries are called late-bound, so every object added to the collection
                        ' must expose Dispose.
                        For Each Database In colOpenDatabases
                            Database.Dispose()
                        Next
                    End If
                    If SettingsDatabaseFile IsNot Nothing Then SettingsDatabaseFile.Dispose()
                    If RecordsDatabaseFile IsNot Nothing Then RecordsDatabaseFile.Dispose()
                    If FinanceDatabaseFile IsNot Nothing Then FinanceDatabaseFile.Dispose()
                    If TransactionsDatabaseFile1 IsNot Nothing Then TransactionsDatabaseFile1.Dispose()
                    If TransactionsDatabaseFile2 IsNot Nothing Then TransactionsDatabaseFile2.Dispose()
                    If TransactionsDatabaseFile3 IsNot Nothing Then TransactionsDatabaseFile3.Dispose()
                    If TransactionsDatabaseFile4 IsNot Nothing Then TransactionsDatabaseFile4.Dispose()
                    If TransactionsDatabaseFile5 IsNot Nothing Then TransactionsDatabaseFile5.Dispose()
                    If CCSync IsNot Nothing Then CCSync.Dispose()
                Catch ex As Exception
                    ExceptionHandling.Log(ex, "Database_MANAGER.Dispose")
                Finally
                    ' This runs even if a disposal above throws. Objects after the failing one are
                    ' then only dereferenced, not disposed.
                    BackupWorker = Nothing
                    colOpenDatabases = Nothing
                    Settings = Nothing
                    Households = Nothing
                    Organizations = Nothing
                    Transactions = Nothing
                    SettingsDatabaseFile = Nothing
                    RecordsDatabaseFile = Nothing
                    FinanceDatabaseFile = Nothing
                    TransactionsDatabaseFile1 = Nothing
                    TransactionsDatabaseFile2 = Nothing
                    TransactionsDatabaseFile3 = Nothing
                    TransactionsDatabaseFile4 = Nothing
                    TransactionsDatabaseFile5 = Nothing
                    CCSync = Nothing
                End Try
            End If

            ' Note disposing has been done.
            disposed = True

        End If
    End Sub

    Public Function Initialize() As Boolean
        Dim ReturnValue As Boolean = False

        'Purpose: Initialize the database
        Try
            If Not AccessGoogleServices() Then GoTo DatabaseSetupError
        Catch e As Google.GoogleApiException
            ExceptionHandling.Log(e, "Database_MANAGER.Initialize:AccessGoogleServices")
            MsgBox("Unable to connect to database.", MsgBoxStyle.OkOnly, My.Resources.DatabaseName)
            Exit Function
        End Try

        'Access settings
        SettingsDatabaseFile = AccessSpreadsheet(DBFILE_SETTINGS)
        If SettingsDatabaseFile Is Nothing Then GoTo DatabaseSetupError
        ' Polling with DoEvents keeps the window responsive while the spreadsheet loads.
        While SettingsDatabaseFile.IsLoading
            System.Threading.Thread.Sleep(10) 'Wait for the spreadsheet to load
            Application.DoEvents()
        End While
        If SettingsDatabaseFile.IsServerError Then
            MsgBox("The database server is experiencing problems at this time.  Please try accessing the database later.", MsgBoxStyle.OkOnly, My.Resources.DatabaseName)
            Exit Function
        End If
        If SettingsDatabaseFile.IsNotAvailable Then
            GoTo DatabaseError
        End If
        'Access records
        RecordsDatabaseFile = AccessSpreadsheet(DBFILE_RECORDS)
        If RecordsDatabaseFile Is Nothing Then GoTo DatabaseSetupError
        'Initialize Settings database
        Settings = New Database_Settings
        ' The database is added before its Initialize runs, so Dispose still reaches it if
        ' initialization fails.
        colOpenDatabases.Add(Settings) 'Add to the collection of open databases
        If Not Settings.Initialize(SettingsDatabaseFile) Then
            GoTo DatabaseError
        End If

        'Request Sign In
        UserAccess(UserAccessTypes.VIEW_HOUSEHOLDS) = True
        Dim CorrectPassword As Boolean = False
        Dim SIForm As FormSignIn
        Dim CurrentUser As objDatabaseUser
        Dim NewPassword As FormPassword
        While Not CorrectPassword
            SIForm = New FormSignIn
            Using SIForm
                With SIForm
                    ' Cancelling sign-in returns False without an error message.
                    If .ShowDialog = Windows.Forms.DialogResult.Cancel Then GoTo EndSub
                    SignedInUserID = .UserIDName.Text
                    SignedInUserPassword = .Password.Text
                End With
            End Using
            If Not UserAccess(UserAccessTypes.UNUSED7) Then
                CurrentUser = Settings.CurrentDatabaseUser
                If CurrentUser IsNot Nothing Then
                    With CurrentUser
                        ' The typed ID is replaced with the stored user name, so later code sees
                        ' the stored form.
                        SignedInUserID = .UserName
                        If .VerifyPassword(SignedInUserPassword) Then
                            CorrectPassword = True 'Allow this user to sign in
                            If .ResetPassword Then
                                'Ask for new password
                                NewPassword = New FormPassword
                                Using NewPassword
                                    ' Cancelling here abandons the whole sign-in. The stored
                                    ' password, ResetPassword flag and sign-in details stay
                                    ' unchanged, because they are set only after this dialog.
                                    If NewPassword.ShowDialog = Windows.Forms.DialogResult.Cancel Then GoTo EndSub
                                    SignedInUserPassword = NewPassword.Password.Text
                                End Using
                                .Password = SignedInUserPassword
                                .ResetPassword = False
                            End If

                            'Update sign-in time and version numbers for Sign-In user
                            .LastSignIn = Now()
                            .ClientVersion = VersionID()
                            .OSVersion = My.Computer.Info.OSFullName
                            .Editor = "SignIn"

                            'Check Fiscal Year
                            If .Access(UserAccessTypes.ADMIN) Then
                                ' This compares today with day 1 of FirstMonthOfFiscalYear in the
                                ' current calendar year. A difference under 5 days gives a
                                ' nine-day window; with month 7 it runs from 27 June to 5 July.
                                ' With month 1, late December is compared with January of the same
                                ' year, so only 1 to 4 January qualify.
                                If Math.Abs(DateDiff(DateInterval.Day, Now.Date, DateSerial(Year(Now), Settings.Financial.FirstMonthOfFiscalYear, 1))) < 5 Then
                                    'This is the week before or after the start of the fiscal year
                                    If .FiscalYearReminder IsNot Nothing AndAlso .FiscalYearReminder.Value.Date = Now.Date Then

                                    Else
                                        ' Recording today's date limits the reminder to the first
                                        ' sign-in of each day by an ADMIN user.
                                        .FiscalYearReminder = Now.Date
                                        ShowFiscalYearReminder = True
                                    End If
                                End If
                            End If
                            'Save changes
                            .Update()

                            'Assign other permissions based on permissions for this user
                            With .Access
                                UserAccess(UserAccessTypes.ADMIN) = .Item(UserAccessTypes.ADMIN)
                                UserAccess(UserAccessTypes.FULL) = .Item(UserAccessTypes.FULL) Or UserAccess(UserAccessTypes.ADMIN)
                                UserAccess(UserAccessTypes.EDIT_GENERAL) = .Item(UserAccessTypes.EDIT_GENERAL) And .Item(UserAccessTypes.VIEW_HOUSEHOLDS) Or UserAccess(UserAccessTypes.FULL)
                                UserAccess(UserAccessTypes.EDIT_RE) = .Item(UserAccessTypes.EDIT_RE) And UserAccess(UserAccessTypes.EDIT_GENERAL) Or UserAccess(UserAccessTypes.FULL)
                                UserAccess(UserAccessTypes.EDIT_MEMBERSHIP) = .Item(UserAccessTypes.EDIT_MEMBERSHIP) And UserAccess(UserAccessTypes.EDIT_GENERAL) Or UserAccess(UserAccessTypes.FULL)
                                UserAccess(UserAccessTypes.EDIT_GROUPS_VOLUNTEERING) = .Item(UserAccessTypes.EDIT_GROUPS_VOLUNTEERING) And UserAccess(UserAccessTypes.EDIT_GENERAL) Or UserAccess(UserAccessTypes.FULL)
                                UserAccess(UserAccessTypes.VIEW_TRANSACTIONS) = .Item(UserAccessTypes.VIEW_TRANSACTIONS) Or UserAccess(UserAccessTypes.FULL)
                                UserAccess(UserAccessTypes.EDIT_TRANSACTIONS) = .Item(UserAccessTypes.EDIT_TRANSACTIONS) And UserAccess(UserAccessTypes.VIEW_TRANSACTIONS) Or UserAccess(UserAccessTypes.FULL)
                                ' SEND_EMAIL follows ADMIN, not FULL, so a full-access user without
                                ' ADMIN gets it only from the stored flag.
                                UserAccess(UserAccessTypes.SEND_EMAIL) = .Item(UserAccessTypes.SEND_EMAIL) Or UserAccess(UserAccessTypes.ADMIN)
                            End With
                        End If
                    End With
                End If
                ' An unknown user and a wrong password get the same message.
                If Not CorrectPassword Then
                    MsgBox("The username or password you entered is incorrect.", MsgBoxStyle.OkOnly, "Sign In") 'try again
                End If
            Else
                'This is session uses override for root user
                UserAccess(UserAccessTypes.ADMIN) = True
                UserAccess(UserAccessTypes.FULL) = True
                UserAccess(UserAccessTypes.EDIT_GENERAL) = True
                UserAccess(UserAccessTypes.EDIT_RE) = True
                UserAccess(UserAccessTypes.EDIT_GROUPS_VOLUNTEERING) = True
                UserAccess(UserAccessTypes.EDIT_MEMBERSHIP) = True
                UserAccess(UserAccessTypes.VIEW_TRANSACTIONS) = True
                UserAccess(UserAccessTypes.EDIT_TRANSACTIONS) = True
                ' Even the root override does not grant SEND_EMAIL.
                UserAccess(UserAccessTypes.SEND_EMAIL) = False
            End If
        End While

        If UserAccess(UserAccessTypes.VIEW_TRANSACTIONS) Then
            'Access the spreadsheets that contain the Finance database tables
            FinanceDatabaseFile = AccessSpreadsheet(DBFILE_FINANCE)
            TransactionsDatabaseFile1 = AccessSpreadsheet(DBFILE_TRANSACTIONS1)
            TransactionsDatabaseFile2 = AccessSpreadsheet(DBFILE_TRANSACTIONS2)
            TransactionsDatabaseFile3 = AccessSpreadsheet(DBFILE_TRANSACTIONS3)
            TransactionsDatabaseFile4 = AccessSpreadsheet(DBFILE_TRANSACTIONS4)
            TransactionsDatabaseFile5 = AccessSpreadsheet(DBFILE_TRANSACTIONS5)
            ' A missing finance file does not stop start-up. Finance access is withdrawn instead,
            ' so Organizations and Transactions are not loaded.
            If (FinanceDatabaseFile Is Nothing Or TransactionsDatabaseFile1 Is Nothing Or TransactionsDatabaseFile2 Is Nothing Or _
                TransactionsDatabaseFile3 Is Nothing Or TransactionsDatabaseFile4 Is Nothing Or TransactionsDatabaseFile5 Is Nothing) Then
                MsgBox("Access to financial transactions is not currently available." & Chr(13) & _
                       "If this problem persists, contact the database administrator.", MsgBoxStyle.OkOnly, My.Resources.DatabaseName)
                UserAccess(UserAccessTypes.VIEW_TRANSACTIONS) = False
                UserAccess(UserAccessTypes.EDIT_TRANSACTIONS) = False
            End If
        End If

        While RecordsDatabaseFile.IsLoading
            System.Threading.Thread.Sleep(10) 'Wait for the spreadsheet to load
            Application.DoEvents()
        End While
        If RecordsDatabaseFile.IsServerError Then
            MsgBox("The database server is experiencing problems at this time.  Please try accessing the database later.", MsgBoxStyle.OkOnly, My.Resources.DatabaseName)
            Exit Function
        End If
        If RecordsDatabaseFile.IsNotAvailable Then
            GoTo DatabaseError
        End If
        ' Edit rights need a writable sheet. A user allowed to edit a view-only sheet counts as a
        ' setup error and is not silently downgraded.
        If UserAccess(UserAccessTypes.EDIT_GENERAL) And RecordsDatabaseFile.ViewOnly Then
            'User does not have sufficient access to the Google Sheet
            GoTo DatabaseSetupError
        End If

        'Initialize database software
        Households = New Database_Households
        colOpenDatabases.Add(Households) 'Add to the collection of open databases
        If Not Households.Initialize(RecordsDatabaseFile) Then
            GoTo DatabaseError
        End If

        ' Organizations are loaded only for users with finance access.
        If UserAccess(UserAccessTypes.VIEW_TRANSACTIONS) Then
            Organizations = New Database_Organizations
            colOpenDatabases.Add(Organizations) 'Add to the collection of open databases
            If Not Organizations.Initialize(RecordsDatabaseFile) Then
                GoTo DatabaseError
            End If
        End If

        If UserAccess(UserAccessTypes.VIEW_TRANSACTIONS) Then
            While FinanceDatabaseFile.IsLoading Or TransactionsDatabaseFile1.IsLoading Or TransactionsDatabaseFile2.IsLoading Or _
                  TransactionsDatabaseFile3.IsLoading Or TransactionsDatabaseFile4.IsLoading Or TransactionsDatabaseFile5.IsLoading
                System.Threading.Thread.Sleep(10) 'Wait for the spreadsheets to load
                Application.DoEvents()
            End While
            If FinanceDatabaseFile.IsServerError Or TransactionsDatabaseFile1.IsServerError Or TransactionsDatabaseFile2.IsServerError Or _
                TransactionsDatabaseFile3.IsServerError Or TransactionsDatabaseFile4.IsServerError Or TransactionsDatabaseFile5.IsServerError Then
                MsgBox("The database server is experiencing problems at this time.  Please try accessing the database later.", MsgBoxStyle.OkOnly, My.Resources.DatabaseName)
                Exit Function
            End If
            If FinanceDatabaseFile.IsNotAvailable Or TransactionsDatabaseFile1.IsNotAvailable Or TransactionsDatabaseFile2.IsNotAvailable Or _
                TransactionsDatabaseFile3.IsNotAvailable Or TransactionsDatabaseFile4.IsNotAvailable Or TransactionsDatabaseFile5.IsNotAvailable Then
                GoTo DatabaseError
            End If
            If UserAccess(UserAccessTypes.EDIT_TRANSACTIONS) AndAlso (FinanceDatabaseFile.ViewOnly Or TransactionsDatabaseFile1.ViewOnly Or TransactionsDatabaseFile2.ViewOnly Or _
                TransactionsDatabaseFile3.ViewOnly Or TransactionsDatabaseFile4.ViewOnly Or TransactionsDatabaseFile5.ViewOnly) Then
                'User does not have sufficient access to the Google Sheets
                GoTo DatabaseSetupError
            End If
            'Initialize database software
            Transactions = New Database_Transactions
            colOpenDatabases.Add(Transactions) 'Add to the collection of open databases
            If Not Transactions.Initialize(FinanceDatabaseFile, TransactionsDatabaseFile1, TransactionsDatabaseFile2, TransactionsDatabaseFile3, TransactionsDatabaseFile4, TransactionsDatabaseFile5) Then
                GoTo DatabaseError
            End If
        End If


        'Access verification: administrator permissions must include records and finance editing
        If UserAccess(UserAccessTypes.FULL) AndAlso (Not UserAccess(UserAccessTypes.EDIT_GENERAL) Or UserAccess(UserAccessTypes.VIEW_TRANSACTIONS) And Not UserAccess(UserAccessTypes.EDIT_TRANSACTIONS)) Then
            ' And binds tighter than Or. This fails when a full-access user lacks EDIT_GENERAL, or
            ' has VIEW_TRANSACTIONS without EDIT_TRANSACTIONS.
            GoTo DatabasePermissionsError
        End If

        'Do backup if appropriate
        If UserAccess(UserAccessTypes.ADMIN) Then
            ' SetBackup may prompt and already calls BackgroundBackup. The second call starts
            ' nothing new while a worker exists.
            SetBackup()
            BackgroundBackup()
        End If

        '*****************************************************************************
        'Check to see if the operating system is Windows 7 or higher
        If WindowsVersion() < MinimumWindowsVersion Then
            MsgBox("Some program features are not available if you are not running Windows 7 or later.", MsgBoxStyle.OkOnly, My.Resources.DatabaseName)
        End If

        'Constant Contact Sync
        If ConstantContactCredentials.Enabled Then
            If ConstantContactInterface.Available Then
                StartConstantContactSync()
                StartBackgroundCCSync()
            ElseIf UserAccess(UserAccessTypes.ADMIN) AndAlso WindowsVersion() >= MinimumWindowsVersion Then
                MsgBox("Please check Settings.", MsgBoxStyle.OkOnly, "Constant Contact")
                ConstantContactCredentials.Enabled = False
                Settings.UpdateConstantContactAccountInfo()
            Else
                MsgBox("Access to email list subscriptions is not currently available.", MsgBoxStyle.OkOnly, My.Resources.DatabaseName)
            End If
        End If

        'Done
        LastCheckVersionControl = Now()
        ReturnValue = True
        GoTo EndSub

DatabaseError:
        MsgBox("The database cannot be accessed at this time.  If this problem persists, contact the database administrator.", MsgBoxStyle.OkOnly, My.Resources.DatabaseName)
        Exit Function
DatabaseSetupError:
        MsgBox("The database is not correctly configured. Contact the database administrator.", MsgBoxStyle.OkOnly, My.Resources.DatabaseName)
        Exit Function
DatabasePermissionsError:
        MsgBox("Your database permissions are not correctly configured. Contact the database administrator.", MsgBoxStyle.OkOnly, My.Resources.DatabaseName)
        Exit Function
EndSub:
        Return ReturnValue
    End Function

    '****************************************************************************
    'Constant Contact Syncronization Methods
    '****************************************************************************
    Public Function CCSyncNow(FullReset As Boolean) As Boolean
        ' Any running sync is stopped before the status fields below are reset.
        StopConstantContactSync()
        If FullReset Then
            ' Reset synchronization status on all records so that everything is sent again. This will remove ALL email lists except the Frequent List
            Households.ResetConstantContactInfo(FullReset)
            Settings.LastTimeConstantContactSyncCompleted = Nothing 'Force update of CC Activity Info
            Settings.LastTimeConstantContactSyncStarted = Nothing 'Never synchronized
        End If
        If ConstantContactCredentials.Enabled AndAlso ConstantContactInterface.Available Then
            'Synchronize all changes
            If Not FullReset Then
                ' Reset synchronization status information
                Households.ResetConstantContactInfo(FullReset)
                'To avoid the 90-day limitation, stopping a sync is now equivelent to a full reset on recently synched Households
                Settings.LastTimeConstantContactSyncCompleted = #1/1/1900# 'Force update of CC Activity Info
                ' This path sets Completed to #1/1/1900#, while a full reset sets it to Nothing.
                ' Both paths clear Started.
                Settings.LastTimeConstantContactSyncStarted = Nothing 'Find all changed records if necessary
            End If
            ' Waits on the new sync before returning True.
            StartConstantContactSync().WaitForCCSyncToComplete()
            Return True
        Else
            'Unable to CC sync
            MsgBox("Sorry, unable to complete synchronization at this time", MsgBoxStyle.OkOnly, "Constant Contact")
            Return False
        End If
    End Function

    Public Function StartConstantContactSync(Optional NoUpdate As Boolean = False) As ConstantContactSync
        ' Only one ConstantContactSync exists at a time; a running one is disposed before the next
        ' is created.
        If CCSync IsNot Nothing Then
            CCSync.Dispose()
            CCSync = Nothing
        End If
        ' NoUpdate leaves the recorded start time unchanged and is passed on to the new sync.
        If Not NoUpdate Then Settings.LastTimeConstantContactSyncStarted = Now()
        CCSync = New ConstantContactSync(RecordsDatabaseFile, NoUpdate)
        Return CCSync
    End Function

    Private Sub StopConstantContactSync()
        If CCSync IsNot Nothing Then
            CCSync.Dispose()
            CCSync = Nothing
        End If
    End Sub

    'Background Constant Contact synchronization Methods
    Private Sub StartBackgroundCCSync()
        BackgroundCCSync = New System.ComponentModel.BackgroundWorker
        BackgroundCCSync.WorkerReportsProgress = True
        BackgroundCCSync.WorkerSupportsCancellation = True
        BackgroundCCSync.RunWorkerAsync(Me)
    End Sub

    Private Sub BackgroundCCSync_DoWork(ByVal worker As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundCCSync.DoWork
        'Called to start the Constant Contact sync at regular intervals
        Dim bw As System.ComponentModel.BackgroundWorker = CType(worker, System.ComponentModel.BackgroundWorker)

        ' This worker only counts time. The sync itself is started by the ProgressChanged handler
        ' on the UI thread, so this background thread never creates ConstantContactSync.
        Do Until bw.CancellationPending 'as long as the sync thread is running
            Dim TimePassed = 0
            Do 'wait until next sync
                System.Threading.Thread.Sleep(1000) 'Wait 1 second
                If bw.CancellationPending = True Then
                    e.Cancel = bw.CancellationPending
                    Exit Sub
                End If
                ' The loop exits once more than 3,600,000 ms are counted, after 3,601 one-second
                ' sleeps. The interval is therefore a little over 60 minutes plus sleep drift.
                TimePassed += 1000
            Loop Until TimePassed > (ConstantContactSyncIntervalMins * 60 * 1000) 'Wait the full interval before the next sync

            ' The progress value is ignored; the call only signals that an interval has passed.
            bw.ReportProgress(1)
        Loop
    End Sub

    Private Sub BackgroundCCSync_ProgressChanged(ByVal worker As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundCCSync.ProgressChanged
        ' This is checked at each interval, so disabling Constant Contact stops later syncs
        ' without stopping the worker.
        If ConstantContactCredentials.Enabled AndAlso ConstantContactInterface.Available Then
            StartConstantContactSync()
        End If
    End Sub

    Private Sub BackgroundCCSync_RunWorkerCompleted(ByVal worker As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundCCSync.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            ExceptionHandling.Log(e.Error, "Database_MANAGER.BackgroundCCSync")
        End If
    End Sub


    '****************************************************************************
    'Local Backup Methods - These methods are local methods because backup files are stored locally
    '****************************************************************************
    Friend Sub SetBackup()
        'If requested, ask user if backup is desired
        With My.Settings
            If .Database_AskToBackup Then
                ' The title shows the current setting. The question is asked only once, because
                ' the flag is cleared and saved right after.
                SetBackup(MsgBox("Backup the database files onto this computer?", MsgBoxStyle.YesNo, "Backup is " & IIf(.Database_Backup, "ON", "OFF")) = MsgBoxResult.Yes)
                .Database_AskToBackup = False
                .Save()
            End If
        End With
    End Sub

    Friend Sub SetBackup(BackupSetting As Boolean)
        With My.Settings
            .Database_Backup = BackupSetting
            .Save()
        End With
        BackgroundBackup()
    End Sub

    Private Sub BackgroundBackup()
        ' The BackupWorker check allows only one backup worker, so back-to-back calls from
        ' SetBackup and Initialize start just one.
        If My.Settings.Database_Backup AndAlso BackupWorker Is Nothing Then
            'Start backup worker
            BackupWorker = New System.ComponentModel.BackgroundWorker
            BackupWorker.WorkerSupportsCancellation = True
            BackupWorker.RunWorkerAsync()
        End If
    End Sub

    Private Sub Backup_DoWork(ByVal worker As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackupWorker.DoWork
        'Called to start the backup if needed
        Dim bw As System.ComponentModel.BackgroundWorker = CType(worker, System.ComponentModel.BackgroundWorker)
        Dim TimePassed As Integer
        Dim GoogleDocs As String()
        Dim MicrosoftOfficeDocs As String()

        ' The three Google sheets are saved as .XLSX and the five transaction files as .CSV.
        GoogleDocs = {DBFILE_SETTINGS, DBFILE_RECORDS, DBFILE_FINANCE}
        MicrosoftOfficeDocs = {DBFILE_TRANSACTIONS1, DBFILE_TRANSACTIONS2, DBFILE_TRANSACTIONS3, DBFILE_TRANSACTIONS4, DBFILE_TRANSACTIONS5}

        'Wait a few minutes before starting the backup
        TimePassed = 0
        Do 'wait until backup starts
            System.Threading.Thread.Sleep(1000) 'Wait 1 second
            If bw.CancellationPending = True Then
                e.Cancel = bw.CancellationPending
                Exit Sub
            End If
            ' The first pass starts after just over 5 minutes, once more than 300,000 ms are
            ' counted in one-second sleeps.
            TimePassed += 1000
        Loop Until TimePassed > (WaitToStartBackupMins * 60 * 1000)

        Do Until bw.CancellationPending 'as long as backup thread is running
            For Each Doc In GoogleDocs
                e.Result = Doc
                Backup_File(Doc, ".XLSX")
                If bw.CancellationPending = True Then
                    e.Cancel = True
                    Exit Sub
                End If
            Next
            For Each Doc In MicrosoftOfficeDocs
                e.Result = Doc
                Backup_File(Doc, ".CSV")
                If bw.CancellationPending = True Then
                    e.Cancel = True
                    Exit Sub
                End If
            Next
            TimePassed = 0
            Do 'wait until next backup start
                System.Threading.Thread.Sleep(1000) 'Wait 1 second
                If bw.CancellationPending = True Then
                    e.Cancel = bw.CancellationPending
                    Exit Sub
                End If
                TimePassed += 1000
            Loop Until TimePassed > (BackupIntervalMins * 60 * 1000)
        Loop
        e.Cancel = bw.CancellationPending
    End Sub

    Private Sub Backup_File(doc As String, fileExtension As String)
        Dim GoogleFile As Google.Apis.Drive.v3.Data.File

        GoogleFile = GetDocument(doc)
        ' A document that cannot be found is skipped without logging.
        If GoogleFile Is Nothing Then Exit Sub

        Dim Filename As String = DefaultFilename("Backup", doc & fileExtension)
        Dim GetNewBackup As Boolean = False
        Dim TempName As String
        Dim e As Exception
        With New System.IO.FileInfo(Filename)
            GetNewBackup = .Exists = False
            If Not GetNewBackup Then GetNewBackup = DateDiff(DateInterval.Minute, .LastWriteTime, GoogleFile.ModifiedTime.Value) > BackupIntervalMins
        End With
        If GetNewBackup Then
            Try
                ' The download goes to a .TEMP file first, so a failed export leaves the previous
                ' backup in place. The temp file is deleted only after the copy succeeds.
                TempName = DefaultFilename("Backup", doc & ".TEMP")
                If BackupDocument(GoogleFile, TempName, fileExtension) Then
                    With New System.IO.FileInfo(TempName)
                        .LastWriteTime = GoogleFile.ModifiedTime.Value
                        .CopyTo(Filename, True)
                        .Delete()
                    End With
                End If
            Catch e
                Dim Message As String = "Database_MANAGER.Backup_File:" & Filename
                ExceptionHandling.Log(e, Message)
            End Try
        End If
    End Sub

    Private Sub Backup_RunWorkerCompleted(ByVal worker As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackupWorker.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            ExceptionHandling.Log(e.Error, "Database_MANAGER.Backup_DoWork")
        End If
        ' DoWork's outer loop ends only on cancellation, so it returns uncancelled only when it
        ' throws. Clearing the reference then lets BackgroundBackup start a new worker. A
        ' cancelled worker stays referenced and is not restarted.
        If Not e.Cancelled Then
            BackupWorker = Nothing
        End If
    End Sub


End Class

Public Class PreDefinedAffiliationTypes
    Public Const MEMBER As String = "M"
    Public Const YOUTH As String = "Y"
    Public Const CHILD As String = "C"
End Class

Public Class ChangeReasons
    Public Const RESIGNED As String = "Resigned"
    Public Const REVOKED As String = "Revoked"
    Public Const AFFILIATION As String = "Affiliation"
    Public Const MOVED As String = "Moved"
    Public Const DECEASED As String = "Deceased"
    Public Const DATAERROR As String = "Error"
    Public Const DELETED As String = "Deleted"
    Public Const OTHER As String = "Other"
End Class
