' Checks and audits the transactions in Databases.Transactions. Transactions walks each donor's
' linked chain and each deposit's range, printing inconsistencies to the console. Audit totals
' pledges and deposit items per record ID and per fund, and writes them into two CSV reports.
' Option Compare Text makes string matches such as the DonorID comparison ignore case.
Option Compare Text

Public Class ValidateData

  ''' <summary>
  ''' Running totals for one key, either a record ID or a fund, stored in a Collection under that
  ''' key.
  ''' </summary>
  Private Class objTotals
    Public ID              As String      = ""
    Public Contributions   As Decimal     = 0
    Public Pledges         As Decimal     = 0
    Public Sub New(ThisID As String)
      ID = ThisID
    End Sub
  End Class
  
  Public Shared Sub Transactions()
    Console.WriteLine(">>>RETRIEVING...")
    If Databases.Transactions.Count = 0 Then Exit Sub

    Dim ThisID       As String
    Dim FoundDonor   As Collection
    Dim ThisRecord   As objTransaction
    Dim LastRecord   As objTransaction
    Dim Tag()        As Boolean

    Dim NextLink     As Integer

    Console.WriteLine(">>>START - Check Links")
    ' Tag(n) is set once transaction n has been reached by some chain walk; the array is sized
    ' Count, so its indexes run from 0 to Count.
    ReDim Tag(Databases.Transactions.Count)
    FoundDonor = New Collection
    ' Scanning down from the highest number, the first record met for a donor starts its chain
    ' walk. An untagged record later found for that donor was missed by the walk and is reported
    ' as unlinked.
    For I = Databases.Transactions.Count To Databases.Transactions.FirstTransactionNumber Step -1
      If Not Tag(I) Then
        ThisRecord = Databases.Transactions.Records(I)
        If ThisRecord.Exists = False Then
          Console.WriteLine(">>>Missing transaction:" & I)
        Else
          ThisID = ThisRecord.DonorID
          If FoundDonor.Contains(ThisID) Then
            If Not (ThisRecord.IsVOID Or ThisRecord.IsFAILED) Then
              Console.WriteLine(">>>Unlinked transaction (not void/failed):" & I & " for " & ThisID)
            End If
          Else
            FoundDonor.Add(Nothing, ThisID)
          End If
          ThisRecord = Nothing
          NextLink = I
          ' Continue For ends the walk when a link is zero or less. Reaching an already-tagged
          ' record instead means two links share it, which is reported below. Example: chain
          ' 10→7→0 is walked first; record 8 of that donor, linking to 7, is flagged as unlinked,
          ' tagged, then reported as Duplicate link:8 -> 7.
          While Not Tag(NextLink)
            Tag(NextLink) = True
            LastRecord = Databases.Transactions.Records(NextLink)
            If Not LastRecord.DonorID = ThisID Then
              Console.WriteLine(">>>Mismatched DonorID:" & I & " " & LastRecord.DonorID & " should be " & ThisID)
            End If
            NextLink = LastRecord.NextLink
            LastRecord = Nothing
            If NextLink <= 0 Then Continue For
          End While
          With Databases.Transactions.Records(I)
            Console.WriteLine(">>>Duplicate link:" & I & " -> " & NextLink &
                IIf(.IsVOID Or .IsFAILED, " (void/failed transaction)", ""))
          End With
        End If
      End If
    Next

    ' Validate Deposit Totals
    Dim ThisDeposit       As objDeposit
    Dim ThisTransaction   As objTransaction
    Dim ThisTotal         As Decimal
    Console.WriteLine(">>>START - Check Deposit Totals")
    ' Each deposit covers a contiguous range of transaction numbers, and its total must exactly
    ' equal the deposit items' amounts net of fees. For example, items of 100 with fee 3 and 50
    ' with fee 0 must sum to 147.
    For Each ThisDeposit In Databases.Transactions.Deposits
      With ThisDeposit
        ThisTotal = 0
        For Index = .FirstTransaction To .LastTransaction
          ThisTransaction = Databases.Transactions.Records(Index)
          If ThisTransaction.IsDepositItem Then
            ThisTotal += (ThisTransaction.TotalAmount - ThisTransaction.Fee)
          End If
          ThisTransaction = Nothing
        Next
        If Not .TotalAmount = ThisTotal Then
          Console.WriteLine(">>>mismatched deposit totals:" & .ID & "," & .TotalAmount & "," & ThisTotal)
        End If
      End With
    Next
    Console.WriteLine(">>>END")
  End Sub

  Public Shared Sub Audit()
    ' compute donor totals
    Dim AuditTotals   As New Collection
    ' Every transaction creates an entry for its RecordID, so IDs with neither pledges nor deposit
    ' items still appear with zero totals. A transaction that is both a pledge and a deposit item
    ' adds to both columns.
    For Each ThisTransaction As objTransaction In Databases.Transactions.Records
      If Not AuditTotals.Contains(ThisTransaction.RecordID) Then
        AuditTotals.Add(New objTotals(ThisTransaction.RecordID), ThisTransaction.RecordID)
      End If
      With DirectCast(AuditTotals(ThisTransaction.RecordID), objTotals)
        If ThisTransaction.IsPledge Then
          .Pledges += ThisTransaction.TotalAmount
        End If
        If ThisTransaction.IsDepositItem Then
          .Contributions += ThisTransaction.TotalAmount
        End If
      End With
    Next
    ' display the totals in a CSV file
    Dim CSVrows As New ArrayList
    CSVrows.Add({"", "RecordID", "Type", "Pledges", "Contributions"})
    For Each ThisTotal As objTotals In AuditTotals
      Dim ThisType As String
      With ThisTotal
        ' IDs starting with * are reported as organizations; others are Active only if a household
        ' with that ID exists.
        If Left(.ID, 1) = "*" Then
          ThisType = "Org"
        ElseIf Databases.Households.RecordExists(.ID) Then
          ThisType = "Active"
        Else
          ThisType = "Inactive"
        End If
        CSVrows.Add({"", .ID, ThisType, CStr(.Pledges), CStr(.Contributions)})
      End With
    Next
    WriteToCSV(Constants.USERPATH_REPORTS & "Audit-Totals by Donor.csv", "Audit-Totals by Donor", CSVrows)

    ' compute fund totals
    AuditTotals = New Collection
    For Each ThisTransaction As objTransaction In Databases.Transactions.Records
      If ThisTransaction.IsPledge Or ThisTransaction.IsDepositItem Then
        ' Fund totals use each split's amount, so a transaction split across two funds adds its
        ' parts to each fund.
        For Each ThisSplit As objSplitEntry In ThisTransaction.SplitEntries
          Dim ThisFund As String = ThisSplit.Fund
          If Not AuditTotals.Contains(ThisFund) Then
            AuditTotals.Add(New objTotals(ThisFund), ThisFund)
          End If
          With DirectCast(AuditTotals(ThisFund), objTotals)
            If ThisTransaction.IsPledge Then
              .Pledges += ThisSplit.Amount
            End If
            If ThisTransaction.IsDepositItem Then
              .Contributions += ThisSplit.Amount
            End If
          End With
        Next
      End If
    Next
    ' display the totals in a CSV file
    CSVrows.Clear()
    CSVrows.Add({"", "Fund", "Pledges", "Contributions"})
    For Each ThisTotal As objTotals In AuditTotals
      With ThisTotal
        CSVrows.Add({"", DirectCast(Databases.Transactions.Funds(ThisTotal.ID), objFund).Name, CStr(.Pledges), CStr(.Contributions)})
      End With
    Next
    WriteToCSV(Constants.USERPATH_REPORTS & "Audit-Totals by Fund.csv", "Audit-Totals by Fund", CSVrows)

    ' deallocate memory
    CSVrows.Clear()
  End Sub

End Class
