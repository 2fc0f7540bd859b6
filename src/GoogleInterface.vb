' Connects to Google Drive and Google Sheets with a service-account credential and hands the
' services out to other code. AccessGoogleServices must run first: it builds both services,
' fetches a token, caches a listing of non-trashed Drive files for the lookup methods, and creates
' the two throttling queues. Drive, SheetsRead and SheetsWrite check the token before returning a
' service, and the Sheets accessors first wait until a sliding window of recent calls has room.
' Callers wrap requests in retry loops that ask TryAgain whether to repeat after an error.
Option Compare Text
Option Explicit On

Imports Google.Apis.Auth.OAuth2
Imports Google.Apis.Sheets.v4
Imports Google.Apis.Drive.v3
Imports Google.Apis.Drive.v3.Data
Imports Google.Apis.Sheets.v4.Data
Imports Google.Apis.Util
Imports Google.Apis.Services

Imports System.Security.Cryptography.X509Certificates
Imports System.Threading

Public NotInheritable Class GoogleInterface
    Public Const IntervalCheckVersion As Integer = 60

    Private Const cMaxTries As Integer = 5

    ' Make sure this is the same name as the Google Cloud project!!!!
    Private Const ApplicationName As String = "GI-GI-1"

    ''' <summary>
    ''' Built once on first use and then reused; RefreshToken renews the token held inside it.
    ''' </summary>
    Private Shared pCredential As ServiceAccountCredential = Nothing
    Private Shared ReadOnly Property Credential As ServiceAccountCredential
        Get
            If pCredential Is Nothing Then
                ' The key comes from an embedded certificate resource. When the GoogleServer
                ' setting is not blank, token requests go to its "token" path; when it is blank,
                ' Nothing is passed as the token server address.
                Dim certificate As X509Certificate2 = New X509Certificate2(My.Resources.GoogleKeyFile, "notasecret", X509KeyStorageFlags.Exportable)
                Dim initializer As New ServiceAccountCredential.Initializer(My.Resources.GoogleServiceAccountEmail, If(My.Settings.GoogleServer = "", Nothing, My.Settings.GoogleServer & "token"))
                With initializer
                    ' Requests full Drive and Spreadsheets access for every service built from
                    ' this credential.
                    .Scopes = New String() {DriveService.Scope.Drive, SheetsService.Scope.Spreadsheets}
                    .FromCertificate(certificate)
                End With
                pCredential = New ServiceAccountCredential(initializer)
            End If
            Return pCredential
        End Get
    End Property

    Private Shared Sub CheckToken()
        ' Refreshes only when the current token has expired by the library's clock.
        If Credential.Token.IsExpired(SystemClock.Default) Then
            RefreshToken()
        End If
    End Sub

    Private Shared Sub RefreshToken()
        With Credential
            ' Blocks the calling thread until the token request finishes; a failure surfaces as an
            ' exception from Wait.
            .RequestAccessTokenAsync(CancellationToken.None).Wait()
        End With
    End Sub

    ''' <summary>
    ''' Connects to Google
    ''' </summary>
    ''' <returns>True if successful; False if not</returns>
    ''' <remarks></remarks>
    Private Shared GoogleSheetsService As SheetsService
    Private Shared GoogleDriveService As DriveService
    Private Shared documentsList As FileList = Nothing
    ''' <summary>
    ''' Returns False once TryAgain gives up on listing files. On success it replaces the cached
    ''' file list and both queues, so calling it again starts the throttles afresh.
    ''' </summary>
    Public Shared Function AccessGoogleServices() As Boolean
        Dim googleServiceInitializer As New BaseClientService.Initializer()
        googleServiceInitializer.HttpClientInitializer = Credential
        googleServiceInitializer.ApplicationName = ApplicationName

        ' Create Google Sheets API and Drive API service. GoogleServer (blank for Google's own) is the
        ' servers' base address, ending in "/"; Drive's paths lie under drive/v3/ and Sheets' under v4/.
        googleServiceInitializer.BaseUri = If(My.Settings.GoogleServer = "", Nothing, My.Settings.GoogleServer & "drive/v3/")
        GoogleDriveService = New DriveService(googleServiceInitializer)
        googleServiceInitializer.BaseUri = If(My.Settings.GoogleServer = "", Nothing, My.Settings.GoogleServer)
        GoogleSheetsService = New SheetsService(googleServiceInitializer)

        ' A token is fetched here unconditionally, so the first CheckToken has a current token to
        ' test.
        RefreshToken()

        Dim TryCount As Integer = 0
        Do
            Try
                Dim drFl As FilesResource.ListRequest = Drive().Files.List()
                With drFl
                    ' Only non-trashed files are listed, with all metadata fields, so the cached
                    ' entries carry what later lookups hand out.
                    .Q = "trashed=false"
                    .Fields = "*"
                    documentsList = .Execute
                End With

                ' The queues exist only after a successful listing, so SheetsRead and SheetsWrite
                ' cannot be used before this point.
                ReadQueue = New Queue(Of Date)
                WriteQueue = New Queue(Of Date)

                Return True
            Catch ex As Exception
                ' On a retryable error the listing is tried again; otherwise False is returned.
                If GoogleInterface.TryAgain(TryCount, ex, "GoogleInterface.AccessGoogleServices") Then
                    Continue Do
                End If

                Return False
            End Try
            Exit Do
        Loop
    End Function

    ''' <summary>
    ''' Searches the cached listing, not Drive. Under Option Compare Text the name match ignores
    ''' case, and the first match wins. Returns Nothing if no file matches or the listing was never
    ''' loaded.
    ''' </summary>
    Public Shared Function AccessSpreadsheet(ByVal spreadsheetName As String) As GoogleSpreadsheet
        Try
            For Each doc As Google.Apis.Drive.v3.Data.File In documentsList.Files
                If spreadsheetName = doc.Name Then
                    Return New GoogleSpreadsheet(doc)
                End If
            Next
        Catch ex As Exception
            ExceptionHandling.Log(ex, "GoogleInterface.AccessSpreadsheet:" & spreadsheetName)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Same lookup as AccessSpreadsheet, but it returns the raw Drive file entry.
    ''' </summary>
    Public Shared Function SelectDocument(ByVal documentName As String) As Google.Apis.Drive.v3.Data.File
        Try
            For Each doc As Google.Apis.Drive.v3.Data.File In documentsList.Files
                If documentName = doc.Name Then
                    Return doc
                End If
            Next
        Catch ex As Exception
            ExceptionHandling.Log(ex, "GoogleInterface.SelectDocument:" & documentName)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Re-reads the matched file's full metadata from Drive. If every try fails, the entry from the
    ''' cached listing is returned instead of Nothing.
    ''' </summary>
    Public Shared Function GetDocument(ByVal documentName As String) As Google.Apis.Drive.v3.Data.File
        Dim doc As Google.Apis.Drive.v3.Data.File = SelectDocument(documentName)
        If doc Is Nothing Then
            Return Nothing
        End If

        Dim TryCount As Integer = 0
        Do
            Try
                With Drive().Files.Get(doc.Id)
                    .Fields = "*"
                    doc = .Execute
                End With
            Catch ex As Exception
                If TryAgain(TryCount, ex, "GoogleInterface.GetDocument:" & documentName) Then
                    Continue Do
                Else
                    Exit Do
                End If
            End Try
            Exit Do
        Loop
        Return doc
    End Function

    ''' <summary>
    ''' Downloads the document exported as XLSX or CSV, chosen by fileExtension without regard to
    ''' case, and writes the bytes to backupName, replacing any file there. Returns False when the
    ''' download is abandoned or the write fails.
    ''' </summary>
    Public Shared Function BackupDocument(ByVal sourceDocument As Google.Apis.Drive.v3.Data.File, ByVal backupName As String, ByVal fileExtension As String) As Boolean
        Dim downloadURL As String = ""
        Select Case fileExtension
            Case ".XLSX"
                downloadURL = sourceDocument.ExportLinks("application/vnd.openxmlformats-officedocument.spreadsheetml.sheet")
            Case ".CSV"
                downloadURL = sourceDocument.ExportLinks("text/csv")
        End Select

        ' The download does not go through Drive(), so the token is checked here; it uses the
        ' Drive service's HttpClient, which carries the credential.
        CheckToken()
        Dim backup As Byte()
        Dim TryCount As Integer = 0
        Do
            Try
                Dim sourceStream As Task(Of Byte()) = GoogleDriveService.HttpClient.GetByteArrayAsync(downloadURL)
                ' Result blocks until the whole file is held in memory.
                backup = sourceStream.Result
            Catch ex As Exception
                If TryAgain(TryCount, ex, "GoogleInterface.BackupDocument(sourceStream):" & sourceDocument.Name) Then
                    Continue Do
                Else
                    backup = Nothing
                    Return False
                End If
            End Try
            Exit Do
        Loop

        Try
            IO.File.WriteAllBytes(backupName, backup)
            backup = Nothing
            Return True
        Catch ex As Exception
            ExceptionHandling.Log(ex, "GoogleInterface.BackupDocument.backupStream:" & sourceDocument.Name)
            backup = Nothing
            Return False
        End Try
    End Function


    ''' <summary>
    ''' GoogleDriveService is created and managed by the GoogleInterface Module
    ''' </summary>
    ''' <returns>Returns the GoogleDriveService for use by any ReportFile</returns>
    ''' <remarks></remarks>
    Public Shared Function Drive() As DriveService
        CheckToken()
        Return GoogleDriveService
    End Function

    ' Limits of 100 queries per 100 seconds
    Private Shared ReadQueue As Queue(Of Date)
    Private Const cReadQueueMaxCount As Integer = 70
    Private Const cReadQueueMaxTime As Integer = 120
    ''' <summary>
    ''' GoogleSheetsReadService is created and managed by the GoogleInterface Module
    ''' </summary>
    ''' <returns>Returns the GoogleSheetsReadService for use by any ReportFile</returns>
    ''' <remarks></remarks>
    Public Shared Function SheetsRead() As SheetsService
        ' Sliding-window throttle allowing at most 70 calls within 120 seconds. With 70 stamps
        ' queued and the oldest 119 seconds old, the loop sleeps a second at a time and pumps UI
        ' messages until that stamp is over 120 seconds old; it is then dropped, leaving 69, and
        ' this call's stamp makes 70 again.
        With ReadQueue
            Do While .Count >= cReadQueueMaxCount
                If DateDiff(DateInterval.Second, .Peek, Now) > cReadQueueMaxTime Then
                    .Dequeue()
                End If
                If .Count >= cReadQueueMaxCount Then
                    Thread.Sleep(1000)
                    Application.DoEvents()
                End If
            Loop
            ' The queue counts calls to SheetsRead, not requests actually sent with the returned
            ' service.
            .Enqueue(Now)
        End With

        CheckToken()
        Return GoogleSheetsService
    End Function

    ' Limits of 100 queries per 100 seconds
    Private Shared WriteQueue As Queue(Of Date)
    Private Const cWriteQueueMaxCount As Integer = 50
    Private Const cWriteQueueMaxTime As Integer = 130
    ''' <summary>
    ''' Same throttle as SheetsRead with its own queue: at most 50 calls within 130 seconds.
    ''' </summary>
    Public Shared Function SheetsWrite() As SheetsService
        With WriteQueue
            Do While .Count >= cWriteQueueMaxCount
                If DateDiff(DateInterval.Second, .Peek, Now) > cWriteQueueMaxTime Then
                    .Dequeue()
                End If
                If .Count >= cWriteQueueMaxCount Then
                    Thread.Sleep(1000)
                    Application.DoEvents()
                End If
            Loop
            .Enqueue(Now)
        End With

        CheckToken()
        Return GoogleSheetsService
    End Function

    ''' <summary>
    ''' Increments the caller's counter and says whether to retry. With cMaxTries at 5, a request
    ''' runs at most six times: the sixth failure takes TryCount to 6 and returns False. Retried
    ''' errors are logged; unrecognised ones return False without logging.
    ''' </summary>
    Public Shared Function TryAgain(ByRef TryCount As Integer, e As Exception, sourceinfo As String) As Boolean
        TryCount = TryCount + 1
        If Err.Number = 18 Or TryCount > cMaxTries Then 'If Err.Number = 18, then the user cancelled so just quit silently
            Return False
        ElseIf pCheckToken AndAlso ExceptionHandling.IsInsufficientPermission(e) Then
            ExceptionHandling.Log(e, sourceinfo & "(TryAgain)")
            RefreshToken()
            Return True
        ElseIf ExceptionHandling.IsTimeoutError(e) Or ExceptionHandling.IsServerError(e) Then
            ExceptionHandling.Log(e, sourceinfo & "(TryAgain)")
            If My.Computer.Network.IsAvailable Then
                Thread.Sleep(100)
                Return True
            Else
                MsgBox("Network connection is not available.", MsgBoxStyle.Exclamation, My.Resources.DatabaseName)
                Return False
            End If
        ElseIf ExceptionHandling.IsRateLimitExceeded(e) Then
            ExceptionHandling.Log(e, sourceinfo & "(TryAgain)")
            ' Rate-limit errors wait ten seconds before the retry.
            Thread.Sleep(10000)
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Gates TryAgain's token-refresh retry for permission errors.
    ''' </summary>
    Private Shared pCheckToken As Boolean = True

End Class
