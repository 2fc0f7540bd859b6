' Builds two giving reports from shared household, transaction and fund data. GivingData writes a
' CSV with one row per household and one per congregant who has transactions in range: contact
' columns first, then three columns per selected fund filled by TabulateGivingData.
' TabulateGivingData reads the shared FundTotals left by the latest TallyTransactions call, and it
' sets the shared FundID so that MatchFundID can filter autopay splits. GivingResultsReport sizes
' the shared per-fund accumulators and has CompileGiving fill them for active and inactive
' households. It then adds organization and unmatched deposit giving, writes a summary table as
' CSV or PDF, and releases the shared arrays.
Option Compare Text

Imports iTextSharp.text

Imports CalsaTor.Databases
Imports CalsaTor.FileSystemInterface
Imports CalsaTor.Formatted
Imports CalsaTor.Utilities
Imports CalsaTor.Check

Partial Public Class Reports
  '----- shared (module-level) variables
  Private Shared Function GivingData() As Boolean
    ' The enum names become the leading titles, and col1 is the first fund column. For example,
    ' with 17 names and 2 selected funds, maxcol = 17 - 1 + 2*3 = 22, giving fund columns 17-19
    ' and 20-22.
    Dim Titles() As String = [Enum].GetNames(GetType(GivingDataFields))
    Dim col1 As Integer = Titles.Length
    Dim maxcol As Integer = col1 - 1 + SelectedFundsCount * 3
    ReDim Preserve Titles(maxcol)
    Dim lines As New ArrayList ' of String()
    Dim tallycol As Integer = col1
    ' Fund columns follow Transactions.Funds order filtered by SelectedFundsArray.
    ' TabulateGivingData walks the funds the same way, so titles and values stay aligned only
    ' while both loops use the same filter.
    For Each xFund As objFund In Transactions.Funds
      If SelectedFundsArray(xFund.Code) Then
        Titles(tallycol) = xFund.Name
        Titles(tallycol + 1) = "PayStat"
        Titles(tallycol + 2) = "AutoPay"
        tallycol += 3
      End If
    Next
    StatusBarManager.Maximum = Households.Count
    Dim transactionsets() As Collection ' of objTransactionSet
    For Each xHH As objHousehold In Households.Records
      transactionsets = Nothing
      ' The return value is ignored here, so every household gets a row even without activity.
      ' TabulateGivingData reads FundTotals right after this call, so the tally must come first.
      TallyTransactions(xHH, FirstDate, LastDate, True, False, transactionsets)
      ' Index 0 is never filled, so each row's data starts at index 1.
      Dim Cells(maxcol) As String
      With xHH.PrimaryCongregants
        ' The first primary congregant is read without a count check, so each household must have
        ' at least one. That person fills columns 1-4 and the email in column 14.
        With CType(.Item(1), objIndividual)
          Cells(1) = .TitleFirstName
          Cells(2) = .LastNameSuffix
          Cells(3) = .AffiliationType
          Cells(4) = .AffiliationYear
          Cells(14) = .EmailAddress
        End With
        ' Columns 5-8 and 15 hold the second primary congregant and stay empty for single-person
        ' households.
        If .Count >= 2 Then
          With CType(.Item(2), objIndividual)
            Cells(5) = .TitleFirstName
            Cells(6) = .LastNameSuffix
            Cells(7) = .AffiliationType
            Cells(8) = .AffiliationYear
            Cells(15) = .EmailAddress
          End With
        End If
      End With
      Cells(9) = xHH.StreetAddress
      Cells(10) = xHH.City
      Cells(11) = xHH.State
      Cells(12) = xHH.ZipCode
      Cells(13) = xHH.PhoneNumber
      ' The "-HH" suffix marks household rows. Individual rows put the bare affiliation type in
      ' column 16.
      Cells(16) = xHH.HouseholdAffiliationType & "-HH"
      ' Gathers the split entries of active automatic payments only. TabulateGivingData then sums
      ' them per fund to fill the AutoPay column.
      Dim HHAutoPayFunds As New List(Of objSplitEntry)
      For Each xAP As objAutomaticPayment In Transactions.DonorAutomaticPayments(xHH)
        If xAP.IsActive Then
          For Each xSE As objSplitEntry In xAP.SplitEntries
            HHAutoPayFunds.Add(xSE)
          Next
        End If
      Next
      TabulateGivingData(Cells, col1, HHAutoPayFunds)
      lines.Add(Cells)
      For Each xI As objIndividual In xHH.Congregants
        transactionsets = Nothing
        ' Individuals are listed only when the tally returns True, unlike households.
        If TallyTransactions(xI, FirstDate, LastDate, True, False, transactionsets) Then
          ' A fresh array is required because lines holds the previous row by reference; reusing
          ' it would overwrite the row already added.
          Cells = New String(maxcol) {}
          With xI
            Cells(1) = .TitleFirstName
            Cells(2) = .LastNameSuffix
            Cells(3) = .AffiliationType
            Cells(4) = .AffiliationYear
            With xHH
              ' Individuals share the household address but use their own phone and email. The
              ' second-person columns stay empty.
              Cells(9) = .StreetAddress
              Cells(10) = .City
              Cells(11) = .State
              Cells(12) = .ZipCode
            End With
            Cells(13) = .PhoneNumber
            Cells(14) = .EmailAddress
            Cells(16) = .AffiliationType
          End With
          ' The list is reused, so it is cleared to keep household autopay splits out of this
          ' person's figures.
          HHAutoPayFunds.Clear()
          For Each xAP As objAutomaticPayment In Transactions.DonorAutomaticPayments(xI)
            If xAP.IsActive Then
              For Each xSE As objSplitEntry In xAP.SplitEntries
                HHAutoPayFunds.Add(xSE)
              Next
            End If
          Next
          TabulateGivingData(Cells, col1, HHAutoPayFunds)
          lines.Add(Cells)
        End If
      Next
      StatusBarManager.Advance()
    Next
    ' Every household adds a row, so False comes back only when there are no household records.
    ' The title row goes in front only when data exists.
    If lines.Count > 0 Then
      lines.Insert(0, Titles)
      WriteToCSV(ReportFilename, DocName, lines)
      GivingData = True
    Else
      GivingData = False
    End If
    lines.Clear()
    FundTotals = Nothing
  End Function
  ''' <summary>
  ''' The tallycol argument starts at col1 and advances by 3 for each selected fund, filling amount,
  ''' status and autopay in that order.
  ''' </summary>
  Private Shared Sub TabulateGivingData(ByVal Cells() As String, ByVal tallycol As Integer, ByVal AutoPayFunds As List(Of objSplitEntry))
    Dim Amt As Decimal, Temp As String, Largest As Decimal
    For Each [oF] As objFund In Transactions.Funds
      Dim col2 As Integer = [oF].Code
      If SelectedFundsArray(col2) Then
        ' The amount column shows the larger of FundTotals columns 1 and 2, which the branches
        ' below treat as pledged and paid. For example, a pledge of 1200 with 900 paid shows 1200
        ' and status "Pledge-PartPaid".
        Largest = max(FundTotals(col2, 1), FundTotals(col2, 2))
        Temp = ""
        Amt = 0
        ' MatchFundID reads the shared FundID, so it must be set for each fund before FindAll
        ' runs.
        FundID = col2
        For Each oSE As objSplitEntry In AutoPayFunds.FindAll(AddressOf MatchFundID)
          Amt += oSE.Amount
        Next
        ' Active autopay outranks every pledge status. The AutoPay column is written only when the
        ' summed splits are positive, so it stays empty otherwise.
        If Amt > 0 Then
          Temp = IIf(FundTotals(col2, 1) > 0, "Pledge-AutoPay", "Contrib-AutoPay")
          Cells(tallycol + 2) = AsCurrencyBz(Amt)
        ElseIf FundTotals(col2, 1) > 0 Then ' pledge only, no autopay
          If FundTotals(col2, 2) >= FundTotals(col2, 1) Then
            Temp = "Pledge-Paid"
          ElseIf FundTotals(col2, 2) = 0 Then
            Temp = "Pledge-Unpaid"
          Else
            Temp = "Pledge-PartPaid"
          End If
        ElseIf FundTotals(col2, 2) > 0 Then
          Temp = "Contrib"
        ElseIf FundTotals(col2, 4) > 0 Then
          Temp = "EXEMPT"
        End If
        Cells(tallycol) = AsCurrencyBz(Largest)
        Cells(tallycol + 1) = Temp
        tallycol += 3
      End If
    Next
  End Sub
  ''' <summary>
  ''' This is the predicate for List.FindAll and depends on FundID being set by the caller.
  ''' </summary>
  Private Shared Function MatchFundID(ByVal SE As objSplitEntry) As Boolean
    MatchFundID = (SE.Fund = FundID)
  End Function
  Private Shared Sub GivingResultsReport()
    ' FundsSet maps the 1-based report column LF to a fund code. Index 0 is unused, and so are
    ' index 0 of the label arrays below.
    ReDim FundsSet(SelectedFundsCount)
    Dim LF As Integer = 1
    For Each [oF] As objFund In Transactions.Funds
      If SelectedFundsArray([oF].Code) Then
        FundsSet(LF) = [oF].Code
        LF += 1
      End If
    Next
    ' The empty first entry lets the range indexes start at 1, matching the second dimension of
    ' AmtRange, which is sized by UBound.
    Dim HHRange() As String = {"", "$5,000 or more", "$2,500 to $4,999", "$2,000 to $2,499", "$1,500 to $1,999", "$1,000 to $1,499",
    "$750 to $999", "$500 to $749", "$250 to $499", "$100 to $249", "Up to $99", "Unable to donate"}
    Dim HHLevel() As String = {"", "New pledge/donation", "Increase of 30% or more", "Increase of 15% up to 30%",
                               "Increase of up to 15%", "No change", "Decrease", "Did not renew pledge/donation"}
    ' The per-fund accumulators are indexed 1..SelectedFundsCount and are read below only after
    ' the CompileGiving passes.
    ReDim PledgeUnits(SelectedFundsCount), TotalHH(SelectedFundsCount), MemberHH(SelectedFundsCount)
    ReDim OtherHH(SelectedFundsCount), InactiveHH(SelectedFundsCount), MemberCount(SelectedFundsCount), PrimaryCount(SelectedFundsCount)
    ReDim AmtTotal(SelectedFundsCount), AmtPaid(SelectedFundsCount), AmtHH(SelectedFundsCount), AmtMember(SelectedFundsCount)
    ReDim AmtRange(SelectedFundsCount, UBound(HHRange))
    ReDim Level(SelectedFundsCount, UBound(HHLevel))
    ReDim FundAppears(Transactions.Funds.Count)
    ReDim MedianTotalHH(SelectedFundsCount), MedianMemberHH(SelectedFundsCount)
    Dim HH As objHousehold
    For LF = 1 To SelectedFundsCount
      MedianTotalHH(LF) = New ArrayList
      MedianMemberHH(LF) = New ArrayList
    Next
    ' The maximum counts active households, inactive households and organizations, and each loop
    ' below advances once per record.
    StatusBarManager.Maximum = Households.Count + Organizations.Count + Households.InactiveCount
    ' This collection is keyed by DonorID. The unmatched-deposit pass below skips any donor found
    ' here; organizations with transactions are added directly.
    Dim AccountAlreadyProcessed As New [Collection]
    For Each HH In Households.Records
      CompileGiving(HH, AccountAlreadyProcessed)
      StatusBarManager.Advance()
    Next
    For Each Inactive_HH As objHousehold In Households.InactiveRecords
      CompileGiving(Inactive_HH, AccountAlreadyProcessed)
      StatusBarManager.Advance()
    Next
    For Each org As objOrganization In Organizations.Records
      If org.HasTransactions Then
        AccountAlreadyProcessed.Add("", org.DonorID)
        ' Organization giving goes into both total and received, so it counts as fully paid. It
        ' adds nothing to the household counts.
        If TallyTransactions(org, FirstDate, LastDate, True, False, Nothing) Then
          For LF = 1 To SelectedFundsCount
            If FundTotals(FundsSet(LF), 2) <> 0 Then
              AmtTotal(LF) += FundTotals(FundsSet(LF), 2)
              AmtPaid(LF) += FundTotals(FundsSet(LF), 2)
            End If
          Next
        End If
      End If
      StatusBarManager.Advance()
    Next
    ' Totals in-range deposit splits from donors never processed above, indexed by fund code in
    ' column 2. For example, a 50 split to fund 3 adds 50 to the total and received of the column
    ' whose FundsSet is 3; the footnote refers to this.
    Dim Orphans(Transactions.Funds.Count, 2) As Decimal
    For Each xT As objTransaction In Transactions.Records
      With xT
        If Not .IsDepositItem Then Continue For
        If Not AccountAlreadyProcessed.Contains(.DonorID) Then
          If DateWithinRange(.TransDate, FirstDate, LastDate) Then
            For Each SE As objSplitEntry In .SplitEntries
              Orphans(SE.Fund, 2) += SE.Amount
            Next
          End If
        End If
      End With
    Next
    For LF = 1 To SelectedFundsCount
      AmtTotal(LF) += Orphans(FundsSet(LF), 2)
      AmtPaid(LF) += Orphans(FundsSet(LF), 2)
    Next
    Orphans = Nothing
    ' Each row has indexes 0..Count. Index 0 holds "B" for a bold row, index 1 the label, and LF+1
    ' each fund's value.
    Dim Temp As Integer, Count As Integer = 1 + SelectedFundsCount
    Dim Headers(Count) As String
    For LF = 1 To SelectedFundsCount
      Headers(LF + 1) = Transactions.Funds(FundsSet(LF)).Name
    Next
    Dim Cells As ArrayList = New ArrayList
    ' One BlankLine instance is added several times, which works only because it is never modified
    ' afterwards.
    Dim BlankLine(Count) As String
    BlankLine(1) = " "
    Cells.Add(BlankLine)
    Dim Values(Count) As String
    Values(0) = "B"
    Values(1) = "Total pledges/donations*"
    For LF = 1 To SelectedFundsCount
      Values(LF + 1) = AsCurrencyWhole(AmtTotal(LF))
    Next
    Cells.Add(Values)
    Values = New String(Count) {}
    Values(1) = Space(5) & "Funds received"
    For LF = 1 To SelectedFundsCount
      Values(LF + 1) = AsCurrencyWhole(AmtPaid(LF))
    Next
    Cells.Add(Values)
    Values = New String(Count) {}
    Values(1) = Space(5) & "% received"
    For LF = 1 To SelectedFundsCount
      If AmtTotal(LF) <> 0 Then
        ' For example, 9000 received of 12000 shows "75%". The cell is skipped when the total is
        ' zero.
        Values(LF + 1) = Format(AmtPaid(LF) / AmtTotal(LF), "0%")
      End If
    Next
    Cells.Add(Values)
    Cells.Add(BlankLine)
    Values = New String(Count) {}
    Values(0) = "B"
    Values(1) = "Pledge units"
    For LF = 1 To SelectedFundsCount
      Values(LF + 1) = PledgeUnits(LF)
    Next
    Cells.Add(Values)
    Cells.Add(BlankLine)
    Values = New String(Count) {}
    Values(0) = "B"
    Values(1) = "Households pledge/donation"
    Cells.Add(Values)
    For Temp = 1 To UBound(HHRange)
      Values = New String(Count) {}
      Values(1) = Space(5) & HHRange(Temp)
      For LF = 1 To SelectedFundsCount
        Values(LF + 1) = AmtRange(LF, Temp)
      Next
      Cells.Add(Values)
    Next
    Cells.Add(BlankLine)
    Values = New String(Count) {}
    Values(0) = "B"
    Values(1) = "Households contributing"
    For LF = 1 To SelectedFundsCount
      Values(LF + 1) = TotalHH(LF)
    Next
    Cells.Add(Values)
    Values = New String(Count) {}
    Values(1) = Space(5) & "Member households"
    For LF = 1 To SelectedFundsCount
      If TotalHH(LF) <> 0 Then Values(LF + 1) = MemberHH(LF)
    Next
    Cells.Add(Values)
    Values = New String(Count) {}
    Values(1) = Space(5) & "Other households"
    For LF = 1 To SelectedFundsCount
      If TotalHH(LF) <> 0 Then Values(LF + 1) = OtherHH(LF)
    Next
    Cells.Add(Values)
    Values = New String(Count) {}
    Values(1) = Space(5) & "Inactive households"
    For LF = 1 To SelectedFundsCount
      If TotalHH(LF) <> 0 Then Values(LF + 1) = InactiveHH(LF)
    Next
    Cells.Add(Values)
    Cells.Add(BlankLine)
    Values = New String(Count) {}
    Values(0) = "B"
    Values(1) = "Total from all households"
    For LF = 1 To SelectedFundsCount
      Values(LF + 1) = Format(AmtHH(LF), "$#,##0;($#,##0)")
    Next
    Cells.Add(Values)
    Values = New String(Count) {}
    Values(1) = Space(5) & "Average per household"
    For LF = 1 To SelectedFundsCount
      If TotalHH(LF) <> 0 Then Values(LF + 1) = Format(AmtHH(LF) / TotalHH(LF), "$#,##0;($#,##0)")
    Next
    Cells.Add(Values)
    Values = New String(Count) {}
    Values(1) = Space(5) & "Median per household"
    For LF = 1 To SelectedFundsCount
      If MedianTotalHH(LF).Count > 0 Then
        MedianTotalHH(LF).Sort(New ArraySortComparer)
        ' The value at index Int(n/2) of the sorted list is taken: for 5 values that is the middle
        ' one, for 4 values the upper of the middle two. The list is cleared after use.
        Values(LF + 1) = AsCurrencyWhole(MedianTotalHH(LF).Item(Int(MedianTotalHH(LF).Count / 2)))
        MedianTotalHH(LF).Clear()
      End If
    Next
    Cells.Add(Values)
    Cells.Add(BlankLine)
    Values = New String(Count) {}
    Values(0) = "B"
    Values(1) = "Total from member households"
    For LF = 1 To SelectedFundsCount
      Values(LF + 1) = Format(AmtMember(LF), "$#,##0;($#,##0)")
    Next
    Cells.Add(Values)
    Values = New String(Count) {}
    Values(1) = Space(5) & "% of total from all households"
    For LF = 1 To SelectedFundsCount
      If AmtHH(LF) <> 0 Then Values(LF + 1) = Format(AmtMember(LF) / AmtHH(LF), "0%")
    Next
    Cells.Add(Values)
    Values = New String(Count) {}
    Values(1) = Space(5) & "Average per member household"
    For LF = 1 To SelectedFundsCount
      If MemberHH(LF) <> 0 Then Values(LF + 1) = Format(AmtMember(LF) / MemberHH(LF), "$#,##0;($#,##0)")
    Next
    Cells.Add(Values)
    Values = New String(Count) {}
    Values(1) = Space(5) & "Median per member household"
    For LF = 1 To SelectedFundsCount
      If MedianMemberHH(LF).Count > 0 Then
        MedianMemberHH(LF).Sort(New ArraySortComparer)
        Values(LF + 1) = AsCurrencyWhole(MedianMemberHH(LF).Item(Int(MedianMemberHH(LF).Count / 2)))
        MedianMemberHH(LF).Clear()
      End If
    Next
    Cells.Add(Values)
    Values = New String(Count) {}
    Values(1) = Space(5) & "Average per member"
    For LF = 1 To SelectedFundsCount
      If MemberCount(LF) <> 0 Then Values(LF + 1) = Format(AmtMember(LF) / MemberCount(LF), "$#,##0;($#,##0)")
    Next
    Cells.Add(Values)
    Cells.Add(BlankLine)
    Values = New String(Count) {}
    Values(0) = "B"
    Values(1) = "Pledge/donation change"
    Cells.Add(Values)
    For Temp = 1 To UBound(HHLevel)
      Values = New String(Count) {}
      Values(1) = Space(5) & HHLevel(Temp)
      ' The last selected fund always shows "n/a" for change levels. With a single selected fund
      ' this loop does nothing.
      For LF = 1 To SelectedFundsCount - 1
        Values(LF + 1) = Level(LF, Temp)
      Next
      Values(SelectedFundsCount + 1) = "n/a"
      Cells.Add(Values)
    Next
    Cells.Add(BlankLine)
    Cells.Add(BlankLine)
    Dim Footnote() As String = {"*Also includes any contributions not from a specific household."}
    ' CSV output gets the header row first and the footnote last. The PDF path uses Headers as a
    ' separate header row, and any other file type writes nothing.
    Select Case OutputFileType
      Case FileTypes.CSV
        Cells.Insert(0, Headers)
        Cells.Add(Footnote)
        WriteToCSV(ReportFilename, DocName, Cells)
      Case FileTypes.PDF
        Dim PDFdoc As objPdfDocument = CreatePdfReportDoc(DateLabel, "", False)
        If PDFdoc IsNot Nothing Then
          With PDFdoc
            Dim PDFtable As New objPDFtable(Count)
            With PDFtable
              ' The width grows by 10 points per column, capped at 100. For example, 3 funds give
              ' Count 4 and 70%.
              .WidthPercentage = min(30 + Count * 10, 100)
              Dim widths(Count - 1) As Single
              ' The label column is 2.5 times as wide as each fund column.
              widths(0) = 2.5
              For Temp = 1 To Count - 1
                widths(Temp) = 1
              Next
              .SetWidths(widths)
              Dim Cellfmt() As objPDFtableCell = .FormatCells(Count, 1, 5, CellBorder.NONE)
              Cellfmt(1).HorizontalAlignment = Element.ALIGN_LEFT
              .AddRow(Headers, FontSize10.BOLD, Cellfmt)
              .HeaderRows = 1
              For Each cc As String() In Cells
                ' Option Compare Text makes this comparison case-insensitive.
                If cc(0) = "B" Then
                  .AddRow(cc, FontSize10.BOLD, Cellfmt)
                Else
                  .AddRow(cc, Cellfmt)
                End If
              Next
              .AddSpanRow(Footnote(0), FontSize9.ITALIC)
            End With
            .Add(PDFtable)
            .Close()
            PDFtable = Nothing
          End With
          ' The viewer opens only when the document was created.
          PDFViewer.Show(DocName, ReportFilename, True)
        End If
    End Select
    ' Releasing the shared arrays means the next run must ReDim them again before use, as done at
    ' the top of this method.
    Cells.Clear()
    FundTotals = Nothing
    FundAppears = Nothing
    FundsSet = Nothing
    TotalHH = Nothing
    MemberHH = Nothing
    OtherHH = Nothing
    InactiveHH = Nothing
    MemberCount = Nothing
    PrimaryCount = Nothing
    AmtTotal = Nothing
    AmtPaid = Nothing
    AmtHH = Nothing
    AmtMember = Nothing
    AmtRange = Nothing
    HHRange = Nothing
    Level = Nothing
    HHLevel = Nothing
  End Sub
End Class
