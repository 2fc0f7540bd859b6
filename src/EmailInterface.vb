' Sends plain email through a shared SmtpClient, built from objEmailSettings on first use and kept
' until ResetSmtpClient disposes it. SendMessage builds the message on each attempt, pauses two
' seconds and sends. It retries once on closed connections, frequent-connect refusals, unavailable
' service or time-outs. Other failures are logged and shown in a message box unless Quiet, and may
' set FatalEmailError so the caller can stop sending. Timed-out attempts after a retry are counted
' across calls, and the count resets on any success.
Option Compare Text

Imports System.Net
Imports System.Net.Mail
Imports CalsaTor.Databases

Public Class EmailInterface
    ''' <summary>
    ''' Later calls reuse this client unchanged, even with different settings, until ResetSmtpClient
    ''' is called.
    ''' </summary>
    Public Shared appMail As SmtpClient

    Public Const SMTPPortDefault% = 25
    ''' <summary>
    ''' Timeouts are in seconds: SendMessage multiplies EmailSettings.Timeout by 1000, so 100 gives
    ''' 100000 ms.
    ''' </summary>
    Public Const SMTPTimeoutDefault% = 100

    ''' <summary>
    ''' Reset to False at the start of each SendMessage and set when a failure should not be
    ''' repeated; callers read it after a False return.
    ''' </summary>
    Public Shared FatalEmailError As Boolean
    ''' <summary>
    ''' Three timed-out sends after retry, with no success between them, make the error fatal.
    ''' </summary>
    Private Const cMaxSMTPTimeoutErrors = 3
    Private Const cGapBetweenMessages = 2
    Private Shared tSMTPTimeoutErrors As Integer

    ''' <summary>
    ''' With the client dropped, the next SendMessage builds a new one from its own settings.
    ''' </summary>
    Public Shared Sub ResetSmtpClient()

        If appMail IsNot Nothing Then
            appMail.Dispose()
            appMail = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when Send succeeded; returns False when email is disabled in Settings or
    ''' the send failed.
    ''' </summary>
    Public Shared Function SendMessage(EmailSettings As objEmailSettings,
                                       Recips As Collection,
                                       Subject As String,
                                       Body As String,
                                       Optional Attachment As String = "",
                                       Optional BCC As String = "",
                                       Optional Quiet As Boolean = False) As Boolean

        Dim Retrying As Boolean = False
        Dim MessageSent As Boolean = False
        Dim TripleSpacedSMTPServer As String
        Dim fAttachment As Attachment = Nothing
        Dim Remediation As String = ""

        If Not Settings.EmailEnabled Then Return False

        FatalEmailError = False
        Retrying = False
        ' Continue Do is the only path to another attempt, and each retry case checks Retrying
        ' first, so a call retries at most once.
        Do
            Try
                If Retrying And Not Quiet Then StatusBarManager.Retrying()
                Using NewMessage As New MailMessage
                    With NewMessage
                        For Each recip As String In Recips
                            .To.Add(recip)
                        Next
                        If Check.IsNotBlank(BCC) Then .Bcc.Add(BCC)
                        ' Sender is always the configured address. From shows the reply-to
                        ' address, when one is set, with the sender name.
                        .Sender = New MailAddress(EmailSettings.SenderAddress)
                        If Check.IsNotBlank(EmailSettings.ReplyToAddress) Then
                            .From = New MailAddress(EmailSettings.ReplyToAddress, EmailSettings.SenderName)
                        Else
                            .From = New MailAddress(EmailSettings.SenderAddress, EmailSettings.SenderName)
                        End If
                        .Subject = Subject
                        .Body = Body
                        If Attachment <> "" Then
                            fAttachment = New Attachment(Attachment)
                            .Attachments.Add(fAttachment)
                        End If
                    End With
                    If appMail Is Nothing Then
                        appMail = New SmtpClient
                        With appMail
                            .Host = EmailSettings.Server
                            .Port = EmailSettings.Port
                            .DeliveryMethod = SmtpDeliveryMethod.Network
                            If EmailSettings.AuthReqd Then
                                .UseDefaultCredentials = False
                                .Credentials = New NetworkCredential(EmailSettings.UserID, EmailSettings.Password)
                            End If
                            .EnableSsl = EmailSettings.UseSSL
                            .Timeout = EmailSettings.Timeout * 1000
                        End With
                    End If
                    ' The two-second pause applies before every attempt, including the retry.
                    System.Threading.Thread.Sleep(cGapBetweenMessages * 1000)
                    appMail.Send(NewMessage)
                    MessageSent = True
                    tSMTPTimeoutErrors = 0
                End Using
                Exit Do

            Catch ex As Exception

                ExceptionHandling.Log(ex, "SMTPEmail.SendEmail")

                ' Handle server errors SmtpStatusCodes
                If TypeOf ex Is SmtpFailedRecipientException Or TypeOf ex Is SmtpFailedRecipientsException Then
                    Remediation = "Check recipient email address."
                ElseIf TypeOf ex Is SmtpException Then
                    ' Any SmtpException with an inner exception marks the error fatal before the
                    ' status code is examined, except that a first closed connection is retried.
                    If ex.InnerException IsNot Nothing Then
                        If InStr(ex.InnerException.Message, "net_io_connectionclosed", CompareMethod.Text) > 0 Then
                            If Not Retrying Then
                                Retrying = True
                                Continue Do
                            End If
                            Remediation = "Check Google settings for " & EmailSettings.UserID & " to Allow Less Secure Apps."
                        End If
                        FatalEmailError = True
                    End If
                    Select Case CType(ex, SmtpException).StatusCode
                        Case SmtpStatusCode.TransactionFailed
                            If Not Retrying And InStr(ex.Message, "too frequent connects", CompareMethod.Text) > 0 Then
                                Retrying = True
                                Continue Do
                            Else
                                FatalEmailError = True
                            End If
                        Case SmtpStatusCode.ServiceNotAvailable
                            If Not Retrying Then
                                Retrying = True
                                Continue Do
                            Else
                                FatalEmailError = True
                            End If
                        Case SmtpStatusCode.ClientNotPermitted
                            Remediation = "Check value of Sender Email Address, Username and Password in Setup."
                            FatalEmailError = True
                        Case SmtpStatusCode.GeneralFailure
                            ' A time-out gets one retry. A second time-out in the same call
                            ' increments the shared counter rather than being fatal on its own.
                            ' Example: with the counter at 2, one more raises it to 3, and the
                            ' error becomes fatal.
                            If InStr(ex.Message, "timed out", CompareMethod.Text) > 0 Then
                                If Not Retrying Then
                                    Retrying = True
                                    Continue Do
                                Else
                                    tSMTPTimeoutErrors += 1
                                End If
                            End If
                        Case Else
                            FatalEmailError = True
                    End Select
                Else
                    FatalEmailError = True
                End If
                If tSMTPTimeoutErrors >= cMaxSMTPTimeoutErrors Then FatalEmailError = True

                Dim MessageToDisplay As String = ex.Message
                If ex.InnerException IsNot Nothing Then MessageToDisplay += vbLf & ex.InnerException.Message
                ' Builds a space-separated list of the recipients for the message box.
                TripleSpacedSMTPServer = ""
                For Each Recip As String In Recips
                    TripleSpacedSMTPServer = TripleSpacedSMTPServer & Recip & " "
                Next
                If FatalEmailError Then Remediation = Remediation & vbLf & "No further attempts will be made to send email."
                If Not Quiet Then MsgBox("Error sending email." & vbLf & TripleSpacedSMTPServer & vbLf & vbLf & MessageToDisplay & vbLf & Remediation,
                                         MsgBoxStyle.OkOnly, My.Resources.DatabaseName)
                Exit Do
            End Try

        Loop

        If fAttachment IsNot Nothing Then fAttachment.Dispose()
        Return MessageSent

    End Function


End Class
