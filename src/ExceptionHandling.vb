Option Compare Text
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Writes exceptions to the error log file and sorts them into the kinds that the program reacts
''' to (server, time-out, socket, token, rate limit and permission errors).
''' </summary>
Public NotInheritable Class ExceptionHandling
    ' A log larger than this is archived when the program starts.
    Private Const MaxLogFileSize As Long = 1048576
    Private Shared ReadOnly LogLock As New Object

    ''' <summary>
    ''' The error log file, in the user's local application data folder.
    ''' </summary>
    Public Shared ReadOnly Property ErrorLogFilePath As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                                My.Resources.DatabaseName, "ErrorLog.txt")
        End Get
    End Property

    ''' <summary>
    ''' Appends the exception, with the time and where it was caught, to the error log. Never throws.
    ''' </summary>
    Public Shared Sub Log(ByVal ex As Exception, ByVal source As String)
        Try
            SyncLock LogLock
                Directory.CreateDirectory(Path.GetDirectoryName(ErrorLogFilePath))
                File.AppendAllText(ErrorLogFilePath, Now.ToString("MM/dd/yyyy H:mm:ss") & " " & source & vbCrLf &
                                   If(ex Is Nothing, "", ex.ToString) & vbCrLf & vbCrLf)
            End SyncLock
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' A log larger than MaxLogFileSize is renamed to an archive with the date and time in its name,
    ''' so that a new log starts.
    ''' </summary>
    Public Shared Sub ManageErrorLogFile()
        Try
            Dim logFile As New FileInfo(ErrorLogFilePath)
            Directory.CreateDirectory(logFile.DirectoryName)
            If logFile.Exists AndAlso logFile.Length > MaxLogFileSize Then
                logFile.MoveTo(Path.Combine(logFile.DirectoryName, "ErrorLog " & Now.ToString("yyyy-MM-dd HHmmss") & ".txt"))
            End If
        Catch ex As Exception
            Log(ex, "ExceptionHandling.ManageErrorLogFile")
        End Try
    End Sub

    Public Shared Function IsServerError(ByVal ex As Exception) As Boolean
        Return StatusCodes(ex).Any(Function(code) code >= 500 AndAlso code <> 504)
    End Function

    Public Shared Function IsTimeoutError(ByVal ex As Exception) As Boolean
        Return StatusCodes(ex).Any(Function(code) code = 408 OrElse code = 504) OrElse
               Causes(ex).Any(Function(e) TypeOf e Is TimeoutException OrElse TypeOf e Is Threading.Tasks.TaskCanceledException OrElse
                                          (TypeOf e Is WebException AndAlso CType(e, WebException).Status = WebExceptionStatus.Timeout))
    End Function

    Public Shared Function IsSocketError(ByVal ex As Exception) As Boolean
        Return Causes(ex).Any(Function(e) TypeOf e Is SocketException OrElse
                                          (TypeOf e Is WebException AndAlso
                                           (CType(e, WebException).Status = WebExceptionStatus.ConnectFailure OrElse
                                            CType(e, WebException).Status = WebExceptionStatus.NameResolutionFailure)))
    End Function

    Public Shared Function IsTokenError(ByVal ex As Exception) As Boolean
        Return Causes(ex).Any(Function(e) TypeOf e Is Google.Apis.Auth.OAuth2.Responses.TokenResponseException)
    End Function

    Public Shared Function IsRateLimitExceeded(ByVal ex As Exception) As Boolean
        Return StatusCodes(ex).Contains(429) OrElse Reasons(ex).Any(Function(r) r.EndsWith("RateLimitExceeded"))
    End Function

    Public Shared Function IsInsufficientPermission(ByVal ex As Exception) As Boolean
        Return StatusCodes(ex).Contains(401) OrElse Reasons(ex).Contains("insufficientPermissions")
    End Function

    ' The exception and every exception inside it.
    Private Shared Iterator Function Causes(ByVal ex As Exception) As IEnumerable(Of Exception)
        Do Until ex Is Nothing
            Yield ex
            If TypeOf ex Is AggregateException Then
                For Each inner As Exception In CType(ex, AggregateException).InnerExceptions
                    For Each cause As Exception In Causes(inner)
                        Yield cause
                    Next
                Next
                Exit Do
            End If
            ex = ex.InnerException
        Loop
    End Function

    ' The HTTP status codes that Google or the web request reported.
    Private Shared Function StatusCodes(ByVal ex As Exception) As IEnumerable(Of Integer)
        Return Causes(ex).Select(Function(e)
                                     If TypeOf e Is Google.GoogleApiException Then Return CInt(CType(e, Google.GoogleApiException).HttpStatusCode)
                                     Dim response As HttpWebResponse = If(TypeOf e Is WebException, TryCast(CType(e, WebException).Response, HttpWebResponse), Nothing)
                                     Return If(response Is Nothing, 0, CInt(response.StatusCode))
                                 End Function)
    End Function

    ' The reasons that Google gave for an error (rateLimitExceeded, insufficientPermissions...).
    Private Shared Function Reasons(ByVal ex As Exception) As IEnumerable(Of String)
        Return Causes(ex).OfType(Of Google.GoogleApiException)().
            Where(Function(e) e.Error IsNot Nothing AndAlso e.Error.Errors IsNot Nothing).
            SelectMany(Function(e) e.Error.Errors.Select(Function(d) If(d.Reason, "")))
    End Function

End Class
