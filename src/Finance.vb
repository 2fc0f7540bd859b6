''' <summary>
''' Posts due automatic payments as transactions and ends schedules whose payee is gone or whose end
''' date has passed.
''' </summary>
Public Class Finance
    ''' <summary>
    ''' Look at each automatic payment to see if any should be posted
    ''' </summary>
    ''' <returns>whether any automatic payments were posted</returns>
    Public Shared Function CheckAutomaticPayments() As Boolean
        Dim AnyAutoPaymentsPosted As Boolean = False
        Dim NumberOfAutoPayments As Integer = Databases.Transactions.ActiveAutomaticPayments.Count
        Dim StartProgressBar As Boolean = False
        For Each AutoPayment As objAutomaticPayment In Databases.Transactions.ActiveAutomaticPayments
            With AutoPayment
                ' Loops rather than checking once, so every date missed since the last run is
                ' posted, each as its own transaction.
                Do While .NextDate.Value.Date <= Now.Date
                    ' The status bar and batch updates start only when the first payment is due,
                    ' so a run with nothing due opens nothing.
                    If Not StartProgressBar Then
                        StatusBarManager.Wait("posting automatic payments")
                        StatusBarManager.Maximum = NumberOfAutoPayments
                        StartProgressBar = True
                        Databases.Transactions.BeginUpdate()
                        Databases.Households.BeginUpdate()
                    End If

                    Dim AutoPayee As objDonorEntity = Nothing
                    ' A blank SubRecordID means the household pays; otherwise the named congregant
                    ' in that household pays. If either is missing, the schedule ends.
                    If Databases.Households.RecordExists(.RecordID) Then
                        If Check.IsBlank(.SubRecordID) Then
                            ' Looking for a household
                            AutoPayee = Databases.Households.Record(.RecordID)
                        Else
                            ' Looking for a congregant within this household
                            Dim Household As objHousehold = Databases.Households.Record(.RecordID)
                            If Household.Congregants.Contains(.SubRecordID) Then
                                AutoPayee = Household.Congregants(.SubRecordID)
                            End If
                        End If
                    End If
                    If AutoPayee IsNot Nothing Then
                        With Databases.Transactions.Add(AutoPayee)
                            ' Uses the scheduled date, not today, so catch-up postings keep their
                            ' own dates.
                            .TransDate = AutoPayment.NextDate
                            .TransType = AutoPayment.TransType
                            .RefNum = "AutoPay"
                            .Memo = AutoPayment.Memo
                            For Each Split As objSplitEntry In AutoPayment.SplitEntries
                                With .AddSplitEntry
                                    .Fund = Split.Fund
                                    .Amount = Split.Amount
                                End With
                            Next
                            .Editor = "AutoPayPost"
                            .Update()
                        End With
                        AnyAutoPaymentsPosted = True
                    Else
                        ' The payee no longer exists, so we're done with this automatic payment
                        .NextDate = Nothing
                        .Editor = "AutoPayPost"
                        .Update()
                        Exit Do
                    End If
                    ' Passes StartDate so the day of the month stays tied to the start and does
                    ' not drift after a short month.
                    .NextDate = GetNextDate(.StartDate, .NextDate)
                    If .EndDate.HasValue Then
                        If .NextDate.Value.Date > .EndDate.Value.Date Then
                            ' We're now done with this automatic payment
                            .NextDate = Nothing
                            .Editor = "AutoPayPost"
                            .Update()
                            Exit Do
                        End If
                    End If
                    ' Saves after each posting so the new NextDate is stored before the next pass.
                    .Editor = "AutoPayPost"
                    .Update()
                Loop
                If StartProgressBar Then StatusBarManager.Advance()
            End With
        Next
        ' Ends the batch updates only if they were begun.
        If StartProgressBar Then
            Databases.Transactions.EndUpdate()
            Databases.Households.EndUpdate()
            StatusBarManager.Clear()
        End If
        Return AnyAutoPaymentsPosted
    End Function

    ''' <summary>
    ''' Calculate the new NextDate for an automatic payment
    ''' </summary>
    ''' <param name="StartDate">the original start date for the payment</param>
    ''' <param name="NextDate">the current NextDate of the payment</param>
    ''' <returns>the new NextDate</returns>
    Public Shared Function GetNextDate(StartDate As Date, NextDate As Date) As Date
        ' DateAdd clamps to the month's last day, so Jan 31 plus one month gives Feb 28.
        Dim result As Date = DateAdd("m", 1, NextDate)
        If StartDate.Day <> result.Day Then
            ' Probably a month had fewer days than the desired date (Jan 31 -> Feb 28)
            ' Move forward to the desired day, or to the last day in that month
            Do Until result.Day = StartDate.Day OrElse result.Month <> DateAdd("d", 1, result).Month
                result = DateAdd("d", 1, result)
            Loop
        End If
        Return result
    End Function

End Class
