Option Compare Text
Imports System.Net
Namespace My
    Partial Friend Class MyApplication
        Private NetworkAvailable As Boolean = False         ' True if network available
        Private ShuttingDown As Boolean = False             ' True if in the process of shutting down
        Private SendingErrorReport As Boolean = False       ' True if in the process of sending error report

        Protected Overrides Function OnInitialize(ByVal commandLineArgs As System.Collections.ObjectModel.ReadOnlyCollection(Of String)) As Boolean
            ' The splash screen stays up for at least 3000 ms, even if loading finishes sooner.
            MinimumSplashScreenDisplayTime = 3000       ' Three seconds
            Return MyBase.OnInitialize(commandLineArgs)
        End Function

        Private Sub MyApplication_Startup(ByVal sender As Object,
                                          ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs
                                        ) Handles Me.Startup
            'Make sure that the splash screen remains visible until loading has finished
            Try
                If Not (SplashScreen Is Nothing) Then       ' If there is a splash screen
                    ' Polls every 10 ms and pumps messages so the splash screen keeps painting
                    ' while loading runs; startup cannot continue until LoadFinished is True. Any
                    ' exception here is ignored and startup carries on.
                    While Not My.Settings.LoadFinished
                        System.Threading.Thread.Sleep(10)
                        Application.DoEvents()
                    End While
                End If
            Catch ex As Exception

            End Try

            FileSystemInterface.DefaultFilePath = FileIO.SpecialDirectories.MyDocuments

            ' Upgrade any settings from a previous version
            With My.Settings
                ' SaveMySettingsOnExit is False, so the explicit Save is what stores the cleared
                ' flag; the upgrade therefore runs once after each new version.
                If .MustUpgrade Then
                    .Upgrade()
                    .MustUpgrade = False
                    .Save()
                End If
            End With

            ' Runs before the database folder check and before any logging in this method.
            ExceptionHandling.ManageErrorLogFile()             ' If error log is large, folder will be reporesented by archive and new folder cresated for new log file
            FileSystemInterface.DatabaseFolder(False)         ' Make sure that this folder exists (and create it if necessary)
            ' Delete the shortcut file that was created by previous versions of the application
            If (Application.IsNetworkDeployed) Then
                With My.Computer.FileSystem
                    Try
                        ' Any failure while finding or deleting the old shortcut is ignored, and
                        ' startup continues.
                        Dim ShortcutPath As String = .CombinePath(.SpecialDirectories.Desktop, Database_MANAGER.DatabaseFullName & ".lnk")
                        If .FileExists(ShortcutPath) Then
                            .DeleteFile(ShortcutPath)
                        End If
                    Catch
                    End Try
                End With
            End If

            ' Add default TLS 1.2 support
            ' Specifically needed to send email via Gmail on Windows 7 systems
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

            ' Starting value, so the restored message is shown only after a loss has been seen.
            NetworkAvailable = My.Computer.Network.IsAvailable

            ' Create new database manager
            Databases.DatabaseManager = New Database_MANAGER                     ' Create new database object
            ' On failure the manager is disposed and cleared, so clean-up at shutdown does not
            ' dispose it again; e.Cancel stops the main form from being created.
            If Not Databases.DatabaseManager.Initialize Then            ' Initialize database
                Databases.DatabaseManager.Dispose()                     ' Discard failed database manager object
                Databases.DatabaseManager = Nothing
                ' Application.Exit is called as well as setting e.Cancel.
                e.Cancel = True                                 ' Exit application
                System.Windows.Forms.Application.Exit()
            End If

        End Sub

        Private Sub MyApplication_Shutdown(ByVal sender As Object,
                                           ByVal e As EventArgs
                                           ) Handles Me.Shutdown
            ' Close any open connections
            ShuttingDown = True
            MyApplication_CleanUp()
        End Sub

        Private Sub MyApplication_CleanUp()
            EmailInterface.ResetSmtpClient()
            Try
                Dim OpenForms As FormCollection = Application.OpenForms     ' On shutdown error, this collection becomes empty
                ' Takes the first form not yet passed over, relying on Dispose to remove each form
                ' from OpenForms so the count falls; a form that stays in the collection is passed over.
                Dim FormIndex As Integer = 0
                While OpenForms.Count > FormIndex
                    Dim CountBefore As Integer = OpenForms.Count
                    Try
                        With OpenForms.Item(FormIndex)
                            If Not .IsDisposed Then
                                .Dispose()                 ' Should cause the dispose event in the main form
                            End If
                        End With
                    Catch Ex As Exception
                        ExceptionHandling.Log(Ex, "MyApplication_CleanUp:openform.dispose")
                    End Try
                    If OpenForms.Count >= CountBefore Then FormIndex += 1
                End While
            Catch ex As Exception
                ExceptionHandling.Log(ex, "MyApplication_CleanUp:Application.OpenForms")
            End Try

            Try
                ' Runs after the forms have been disposed.
                If Not (Databases.DatabaseManager Is Nothing) Then Databases.DatabaseManager.Dispose()
            Catch Ex As Exception
                ExceptionHandling.Log(Ex, "MyApplication_CleanUp:DatabaseManager.Dispose")
            Finally
                ' Cleared in Finally even when Dispose throws, so a later clean-up call skips the
                ' manager instead of disposing it twice.
                Databases.DatabaseManager = Nothing
            End Try

            Try
                ' Each garbage collection step has its own Try, so a failure in one is logged and
                ' the other still runs.
                GC.Collect()
            Catch Ex As Exception
                ExceptionHandling.Log(Ex, "MyApplication_CleanUp:GC.Collect")
            End Try
            Try
                ' Lets pending finalizers complete before the process ends.
                GC.WaitForPendingFinalizers()
            Catch Ex As Exception
                ExceptionHandling.Log(Ex, "MyApplication_CleanUp:GC.WaitForPendingFinalizers")
            End Try
        End Sub

        Private Sub MyApplication_StartupNextInstance(ByVal sender As Object,
                                                      ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs
                                                      ) Handles Me.StartupNextInstance
            ' A second instance of the app was started
            Try
                ' IsSingleInstance is True, so a second launch ends up here and brings the running
                ' main form forward. If there is no main form yet, the error is only logged.
                Application.ApplicationContext.MainForm.Activate()
            Catch Ex As Exception
                ExceptionHandling.Log(Ex, "MyApplication_StartupNextInstance")
            End Try
        End Sub

        Private Sub MyApplication_NetworkAvailabilityChanged(ByVal sender As Object,
                                                             ByVal e As Microsoft.VisualBasic.Devices.NetworkAvailableEventArgs
                                                            ) Handles Me.NetworkAvailabilityChanged
            ' Record network event
            If e.IsNetworkAvailable Then
                ' The restored message appears only on a change from unavailable; the lost message
                ' appears on every loss event.
                If Not NetworkAvailable Then
                    NetworkAvailable = True
                    MsgBox("Network connection is restored.", MsgBoxStyle.Exclamation, My.Resources.DatabaseName)
                End If
            Else
                NetworkAvailable = False
                MsgBox("Network connection is not available.", MsgBoxStyle.Exclamation, My.Resources.DatabaseName)
            End If
        End Sub

        Private Sub MyApplication_UnhandledException(ByVal sender As Object,
                                                   ByVal ue As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs
                                                   ) Handles Me.UnhandledException
            ' An unhandled exception has occurred while running the database
            ' Post an error notification and offer to send an error report to the developer
            ExceptionHandling.Log(ue.Exception, "ApplicationEvents.UnhandledException")
            ' An InvalidOperationException raised before the main form has finished loading is
            ' logged only, and the application keeps running; any other exception goes on to a
            ' message, clean-up and exit.
            If Not My.Settings.MainFormLoadingComplete AndAlso ue.Exception.GetType Is GetType(System.InvalidOperationException) Then
                ue.ExitApplication = False
            Else
                ' Report the unhandled exception unless we are shutting down or are sending an error report
                If Not ShuttingDown And Not ue.Exception.TargetSite.ToString Like "*MyApplication_Shutdown*" And Not SendingErrorReport Then
                    If ExceptionHandling.IsServerError(ue.Exception) Then
                        MsgBox("The database server is experiencing problems at this time." & vbLf &
                               "Please try accessing the database later.",
                               MsgBoxStyle.Exclamation, My.Resources.DatabaseName
                              )
                    ElseIf ExceptionHandling.IsTimeoutError(ue.Exception) Then
                        MsgBox("Access to the database server has timed out." & vbLf &
                               "Please try accessing the database later.",
                               MsgBoxStyle.Exclamation, My.Resources.DatabaseName
                              )
                    ElseIf ExceptionHandling.IsSocketError(ue.Exception) Then
                        MsgBox("Unable to connect to database server." & vbLf &
                               "Please check your computer's firewall settings.",
                               MsgBoxStyle.Exclamation, My.Resources.DatabaseName
                              )
                    ElseIf ExceptionHandling.IsTokenError(ue.Exception) Then
                        MsgBox("Token access to database server denied." & vbLf &
                               "Please check your computer's date and time settings.",
                               MsgBoxStyle.Exclamation, My.Resources.DatabaseName
                              )
                    Else
                        Dim UnexpectedError As String = "An unexpected error has occurred and has been logged in" & vbLf & ExceptionHandling.ErrorLogFilePath & "."
                        Dim user As objDatabaseUser = Nothing
                        Try
                            ' If this lookup throws, user stays Nothing and the plain error
                            ' message is shown without offering a report.
                            user = Databases.Settings.SendErrorReportToUser        ' Get user who will receive error report
                        Catch
                        End Try
                        ' A report is offered only when a recipient exists and has email enabled.
                        If Not (user Is Nothing) AndAlso user.EmailSettings.Enabled Then
                            If MsgBox(UnexpectedError & vbLf &
                                      "Do you want to send an error report?",
                                      MsgBoxStyle.YesNo, My.Resources.DatabaseName) = MsgBoxResult.Yes Then
                                Dim formPleaseWait As New formPleaseWait                        ' Declare please wait dialog
                                Dim reportSent As Boolean = False

                                Try
                                    Dim contactsText As String = ""
                                    ' Set before the note dialog opens, so an exception raised
                                    ' while the report is being written or sent is logged but does
                                    ' not start a second report.
                                    SendingErrorReport = True                                   ' Set error report in progress
                                    'get the notes 21.4
                                    Using TextForm As New formNote                              ' Create a new Note form
                                        With TextForm
                                            .Text = "Please describe what you were doing when the error occurred"
                                            .ShowDialog()                                       ' Set form text and display it
                                            ' The note is prefixed with the signed-in user ID so
                                            ' the recipient knows who sent it.
                                            contactsText = "From " & Database_MANAGER.SignedInUserID & vbCrLf & .Note.Text & vbCrLf
                                        End With                                                ' Dispose of note form
                                    End Using

                                    'Send the error report email

                                    ' Show please wait dialog to reassure the user that something is happening
                                    formPleaseWait.Show()
                                    ' Forces the wait dialog to paint before the send call blocks
                                    ' the UI thread.
                                    formPleaseWait.Refresh()

                                    ' Send error report
                                    Dim sendTo As New Collection
                                    sendTo.Add(user.EmailAddress)
                                    ' The error log file is attached to the message.
                                    reportSent = EmailInterface.SendMessage(user.EmailSettings, sendTo,
                                                                                        Database_MANAGER.DatabaseFullName & " error report",
                                                                                        contactsText, ExceptionHandling.ErrorLogFilePath, "", True)
                                Catch ex As Exception

                                Finally
                                    ' Runs even if the note form or the send throws, so the wait
                                    ' dialog always closes and the user always gets a status
                                    ' message; reportSent stays False after any exception.
                                    formPleaseWait.Close()                                          ' Close please wait dialog
                                    If reportSent Then
                                        ' Report execution status
                                        MsgBox("Error report has been sent." & vbLf &
                                               "Please restart " & Database_MANAGER.DatabaseFullName, MsgBoxStyle.OkOnly, My.Resources.DatabaseName
                                              )
                                    Else
                                        MsgBox("Sorry, unable to send error report." & vbLf &
                                               "Please restart " & Database_MANAGER.DatabaseFullName, MsgBoxStyle.Exclamation, My.Resources.DatabaseName
                                              )
                                    End If                                            ' Report execution status
                                End Try                                                         ' Close connection and dispose of variables
                            End If
                        Else
                            ' Report execution status
                            MsgBox(UnexpectedError & vbLf & "Please restart " & Database_MANAGER.DatabaseFullName, MsgBoxStyle.Exclamation, My.Resources.DatabaseName)
                        End If
                    End If
                End If
                ' Runs whether or not a message or report was shown, then the application is
                ' ended.
                MyApplication_CleanUp()                                                         ' Clean up and close connections
                ' The application ends after clean-up.
                ue.ExitApplication = True
            End If
        End Sub
    End Class

End Namespace
