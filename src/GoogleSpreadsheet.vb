Option Compare Text
Imports Google.Apis.Sheets.v4
Imports Google.Apis.Sheets.v4.Data
Imports Google.Apis.Drive.v3
Imports Google.Apis.Drive.v3.Data

Public Class GoogleSpreadsheet
    Implements IDisposable
    Private Enum GoogleSpreadsheetStatus
        LOADING
        AVAILABLE
        NOT_AVAILABLE
        SERVER_ERROR
    End Enum
    Public GoogleVersion As Long?
    Public LocalVersion As Long?
    Public LocalModifiedTime As Date?

    Private GFile As File
    Private GWorksheetsList As New Collection
    Private GWorksheets As New Collection
    Private WithEvents BackgroundGetVersion As ComponentModel.BackgroundWorker = Nothing
    Private Status As GoogleSpreadsheetStatus
    Private disposed As Boolean = False

#Region "IDisposable Support"
    'The point of this section is to dispose of BackgroundGetVersion, GWorksheetsList and GWorksheets
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Private Sub Dispose(disposing As Boolean)
        If Not disposed Then
            If disposing Then
                Try
                    ' get rid of managed resources
                    If BackgroundGetVersion IsNot Nothing Then
                        ' CancelAsync only raises the flag. DoWork notices it at its next 100 ms
                        ' check.
                        BackgroundGetVersion.CancelAsync()
                        'delay to give the task a chance to actually end
                        While BackgroundGetVersion IsNot Nothing AndAlso BackgroundGetVersion.IsBusy
                            System.Threading.Thread.Sleep(10)
                            System.Windows.Forms.Application.DoEvents()
                        End While
                    End If

                    'If there are Worksheets then dispose of them
                    If GWorksheets IsNot Nothing Then
                        For Each w In GWorksheets
                            w.Dispose()
                        Next
                    End If
                Catch ex As Exception
                    Log(ex, "GoogleSpreadsheet.Dispose")
                Finally
                    BackgroundGetVersion = Nothing
                    GWorksheetsList = Nothing
                    GWorksheets = Nothing
                End Try
            End If
            ' Set even when not disposing, so a second call does nothing.
            disposed = True
        End If
    End Sub
#End Region
    Public Sub New(ByVal ssEntry As File)
        GFile = ssEntry
        ' Both versions start equal, so nothing reloads until Drive reports a higher version.
        GoogleVersion = GFile.Version
        LocalVersion = GFile.Version
        LocalModifiedTime = GFile.ModifiedTime
        ' LOADING lasts only until the request below settles.
        Status = GoogleSpreadsheetStatus.LOADING
        Dim TryCount = 0
        While True
            Try
                ' Find the Worksheets in this Spreadsheet -- ie the names of the Workshhets in the SpreadSheet. 
                Dim Request As SpreadsheetsResource.GetRequest = GoogleInterface.SheetsRead.Spreadsheets.Get(ID)
                'Execute
                For Each s In Request.Execute.Sheets
                    ' Keys are sheet titles. Collection keys match case-insensitively, so
                    ' AccessWorksheet finds a sheet regardless of case.
                    GWorksheetsList.Add(s, s.Properties.Title)
                Next
                Status = GoogleSpreadsheetStatus.AVAILABLE
            Catch ex As Exception
                ' Continue While repeats the whole request. Otherwise the failure is logged, the
                ' status is recorded and the constructor returns without throwing.
                If TryAgain(TryCount, ex, "GoogleInterface.AccessGoogleServices") Then Continue While
                Log(ex, "GoogleSpreadsheet.New:" + Name)
                If ExceptionHandling.IsServerError(ex) Then
                    Status = GoogleSpreadsheetStatus.SERVER_ERROR
                Else
                    Status = GoogleSpreadsheetStatus.NOT_AVAILABLE
                End If
            End Try
            Exit While
        End While
    End Sub
    Public ReadOnly Property ID As String
        Get
            Return GFile.Id
        End Get
    End Property
    Public ReadOnly Property Name As String
        Get
            Return GFile.Name
        End Get
    End Property
    ''' <summary>
    ''' True if the GoogleSpreadsheeet is "AVAILABLE".
    ''' </summary>
    Public ReadOnly Property IsAvailable() As Boolean
        Get
            Return Status = GoogleSpreadsheetStatus.AVAILABLE
        End Get
    End Property
    Public ReadOnly Property IsLoading() As Boolean
        Get
            Return Status = GoogleSpreadsheetStatus.LOADING
        End Get
    End Property
    Public ReadOnly Property IsNotAvailable() As Boolean
        Get
            Return Status = GoogleSpreadsheetStatus.NOT_AVAILABLE
        End Get
    End Property
    Public ReadOnly Property IsServerError() As Boolean
        Get
            Return Status = GoogleSpreadsheetStatus.SERVER_ERROR
        End Get
    End Property
    Public ReadOnly Property ViewOnly() As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Gets GoogleWorksheet by Name. 
    ''' </summary>
    Public Function AccessWorksheet(ByVal worksheetName As String, Optional ByVal DelayLoad As Boolean = False, Optional DataInColumns As Boolean = False) As GoogleWorksheet
        If GWorksheets.Contains(worksheetName) Then
            ' Already found and created it, so return it. 
            Return CType(GWorksheets(worksheetName), GoogleWorksheet)
        ElseIf GWorksheetsList.Contains(worksheetName) Then
            ' Create and add the new worksheet to the Worksheets list. 
            Dim NewWorksheet = New GoogleWorksheet(Me, CType(GWorksheetsList(worksheetName), Sheet), DelayLoad, DataInColumns)
            GWorksheets.Add(NewWorksheet, worksheetName)
            ' Polling starts only once a worksheet has been opened. A spreadsheet with none open
            ' makes no version requests.
            StartBackgroundGetVersion()
            Return CType(GWorksheets(worksheetName), GoogleWorksheet) ' Return a reference to the new worksheet. 
        Else
            ' A name that is neither open nor listed in the spreadsheet throws.
            Throw New Exception("GoogleSpreadsheet.AccessWorksheet:" + worksheetName)
        End If
    End Function
    ''' <summary>
    ''' Runs in the background to keep the Google Spreadsheet in sync with the local version. When the spreadsheet changes on Google it fires off 
    ''' a _ProgressChanged call to update the local spreadsheet and all its worksheets. The waiting loop makes sure that the subsequent
    ''' _RunWorkerCompleted doesn't happen until the Worker is really cancelled. 
    ''' </summary>
    Private Sub StartBackgroundGetVersion()
        If BackgroundGetVersion IsNot Nothing AndAlso BackgroundGetVersion.IsBusy Then Exit Sub
        BackgroundGetVersion = New System.ComponentModel.BackgroundWorker
        BackgroundGetVersion.WorkerReportsProgress = True
        BackgroundGetVersion.WorkerSupportsCancellation = True
        BackgroundGetVersion.RunWorkerAsync(Me)
    End Sub
    Private Sub BackgroundGetVersion_DoWork(ByVal worker As Object, ByVal e As ComponentModel.DoWorkEventArgs) Handles BackgroundGetVersion.DoWork
        Dim thisWorker As ComponentModel.BackgroundWorker = (CType(worker, ComponentModel.BackgroundWorker))
        Dim ssObject As GoogleSpreadsheet = (CType(e.Argument, GoogleSpreadsheet))
        Randomize()
        While Not thisWorker.CancellationPending
            ' Int(30 * Rnd() + 1) gives 1 to 30, so the loop bound runs from 1045 to 30045 in
            ' steps of 100. At 100 ms per step that is a wait of 11 to 301 sleeps (about 1.1 to
            ' 30.1 s), with cancellation checked every 100 ms.
            For i = 0 To 45 + (CType(Int(30 * Rnd() + 1), Integer) * 1000) Step 100 '1 - 30 sec
                Call System.Threading.Thread.Sleep(100)
                If thisWorker.CancellationPending Then
                    e.Cancel = thisWorker.CancellationPending
                    Exit Sub
                End If
            Next i
            Try
                ' Needs to synchronize the SpreadSheet (if there is a change) and all of its sheets. Remember that this is in a background loop, so 
                ' another thread can change things. 
                Dim FileRequest = GoogleInterface.Drive().Files.Get(ID)
                ' Requests every field, so Version and ModifiedTime are filled in. Otherwise Drive
                ' v3 returns only a default field set.
                FileRequest.Fields = "*"
                Dim googleFile As File = FileRequest.Execute()
                ' A missing Version keeps the last known GoogleVersion rather than clearing it.
                If googleFile.Version IsNot Nothing Then
                    ssObject.GoogleVersion = googleFile.Version
                End If
                'There is a change if the GoogleVersion on Drive has been previously seen by this program (ie LocalVersion) and the local vesrion has been bumpped (ie GoogleVersion does not match local version). This is not the situation when saves are pending.
                If ssObject.LocalVersion IsNot Nothing AndAlso ssObject.GoogleVersion IsNot Nothing Then
                    ' LocalVersion ahead of Drive with a local time no newer than Drive's is
                    ' treated as a failed save. LocalVersion drops back to GoogleVersion, which
                    ' lets the check below report a reload.
                    If ssObject.LocalVersion > ssObject.GoogleVersion Then
                        'This is a reset to the GoogleVersion from before the local version was bumped -- ie a failed save. 
                        If ssObject.LocalModifiedTime IsNot Nothing AndAlso googleFile.ModifiedTime IsNot Nothing Then
                            If ssObject.LocalModifiedTime <= googleFile.ModifiedTime Then
                                ' local modifiedtime is older than the google modified time == failed save
                                ssObject.LocalVersion = ssObject.GoogleVersion
                            End If
                        End If
                    End If
                    ' The report repeats on every poll until ProgressChanged brings LocalVersion
                    ' up to GoogleVersion.
                    If ssObject.LocalVersion < ssObject.GoogleVersion Then
                        'The googleVerion has been bumped 
                        thisWorker.ReportProgress(1)
                    End If
                End If
            Catch ex As Exception
                Log(ex, "GoogleSpreadsheet.BackgroundGetVersion:" + ssObject.Name)
                ' A failed poll is logged and the next wait cycle begins. Polling does not stop.
                Continue While
            End Try
        End While
        ' Sets Cancelled on purpose, so RunWorkerCompleted does not start another worker after a
        ' requested stop.
        e.Cancel = thisWorker.CancellationPending
        ssObject = Nothing
    End Sub
    Private Sub BackgroundGetVersion_ProgressChanged(ByVal worker As Object, ByVal e As ComponentModel.ProgressChangedEventArgs) Handles BackgroundGetVersion.ProgressChanged
        ' Reloads only the worksheets already opened through AccessWorksheet. Afterwards
        ' LocalVersion catches up, so the next poll stays quiet.
        For Each gws As GoogleWorksheet In GWorksheets
            gws.Reload()
        Next
        LocalVersion = GoogleVersion
    End Sub
    Private Sub BackgroundGetVersion_RunWorkerCompleted(ByVal worker As Object, ByVal e As ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundGetVersion.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            Log(e.Error, "GoogleSpreadsheet.BackgroundGetVersion:" + Name)
        End If
        ' Reached when DoWork ended without cancellation, for example by an exception escaping it.
        ' Polling restarts so the spreadsheet stays live.
        If Not e.Cancelled Then
            ' restart the BackgroundGetVersion to keep this spreadsheet live. 
            StartBackgroundGetVersion()
        End If
    End Sub

    'psuedorandom integer generator.
    Private Function GenRandomInt(ByVal min As Integer, ByVal max As Integer) As Integer
        Static Generator As System.Random = New System.Random()
        ' Next excludes its upper bound, so max + 1 makes max inclusive: (1, 30) yields 1 to 30.
        Return Generator.Next(min, max + 1)
    End Function

End Class
