' Builds the transaction detail, deposit summary and automatic payment reports, and collects
' per-fund giving statistics for households. CompileGiving gathers a household's and its
' congregants' transactions into per-fund collections through TallyTransactions. It then hands off
' to AnalyzeGiving, which adds to shared statistic arrays using FundTotals and FundsSet. Each
' report walks one list in Databases.Transactions and filters on the shared FirstDate/LastDate
' range or an active flag. It builds string-array rows in an ArrayList and writes them as CSV
' through WriteToCSV, or as a PDF table in a document from CreatePdfReportDoc. Option Compare Text
' makes every string "=" test in this file case-insensitive, including the "AutoPay" and "T"/"I"
' marker checks.
Option Compare Text

Imports iTextSharp.text

Partial Public Class Reports

   ' ReportSelectionForm 1

   Private Shared Sub CompileGiving(ByVal Household As objHousehold, ByVal DonorsList As Collection)
      Dim HaveGiving As Boolean
      ' VB array bounds are upper bounds, so this holds Funds.Count + 1 collections, indexed
      ' directly by fund number from 0 to Count.
      Dim Sources(Databases.Transactions.Funds.Count) As Collection
      Dim indx As Integer
      Dim Congregant As objIndividual

      For indx = 0 To UBound(Sources)
         Sources(indx) = New Collection
      Next

      ' Collection.Add with a key raises an error if that key is already present, so each DonorID
      ' may appear only once across all households added to DonorsList.
      DonorsList.Add("", Household.DonorID)

      HaveGiving = TallyTransactions(Household, FirstDate, LastDate, True, False, Sources)
      For Each Congregant In Household.Congregants
         If Congregant.HasTransactions Then
            DonorsList.Add("", Congregant.DonorID)
            ' Or, unlike OrElse, evaluates both sides, so TallyTransactions still runs for every
            ' later congregant after HaveGiving is already True; each congregant's transactions
            ' are still added to Sources.
            HaveGiving = HaveGiving Or TallyTransactions(Congregant, FirstDate, LastDate, True, True, Sources)
         End If
      Next
      ' AnalyzeGiving takes its amounts from FundTotals; Sources only supplies the number of
      ' entries per fund.
      If HaveGiving Then
         AnalyzeGiving(Household, Sources)
      End If
      Sources = Nothing
   End Sub
   ''' <summary>
   ''' Walks the selected funds by position i (1 to SelectedFundsCount), mapping each to a fund
   ''' number through FundsSet(i). It adds this donor's giving to the amount totals, household
   ''' counts, medians and size bands. It also compares giving in fund i against the next selected
   ''' fund to fill Level.
   ''' </summary>
   Private Shared Sub AnalyzeGiving(ByVal Donor As objHousehold, ByRef Sources() As Collection)
      Dim i As Integer
      Dim majorRange As Decimal
      Dim Giving As Decimal
      Dim RangeNeeded As Boolean

      For i = 1 To SelectedFundsCount

         RangeNeeded = False
         ' For an active donor, a positive column 1 gives Giving = column 1 + column 0: for
         ' example 1200 + 300 = 1500. Otherwise column 2 is used, for example 800. Inactive donors
         ' always use column 2.
         Select Case Donor.IsActive
            Case True
               If FundTotals(FundsSet(i), 1) > 0 Then
                  Giving = FundTotals(FundsSet(i), 1) + FundTotals(FundsSet(i), 0)
               Else
                  Giving = FundTotals(FundsSet(i), 2)
               End If

               ' An active donor with a positive column 4 but zero giving goes into band 11.
               ' RangeNeeded then keeps this donor out of Level(i, 7) below.
               If FundTotals(FundsSet(i), 4) > 0 And Giving = 0 Then
                  RangeNeeded = True
                  AmtRange(i, 11) += 1
               End If
            Case False
               Giving = FundTotals(FundsSet(i), 2)
         End Select

         If Giving > 0 Then
            ' PledgeUnits grows by the number of entries collected for this fund, not by one per
            ' household.
            PledgeUnits(i) += Sources(FundsSet(i)).Count
            AmtTotal(i) += Giving
            AmtPaid(i) += FundTotals(FundsSet(i), 2)
            AmtHH(i) += Giving
            TotalHH(i) += 1
            MedianTotalHH(i).Add(Giving)
            ' Each giving household is counted in exactly one of three groups: inactive, member
            ' (also adding its member count and median entry), or other.
            With Donor
               If Not .IsActive Then
                  InactiveHH(i) += 1
               ElseIf .IsMemberHousehold Then
                  AmtMember(i) += Giving
                  MemberHH(i) += 1
                  MedianMemberHH(i).Add(Giving)
                  MemberCount(i) += .Members.Count
               Else
                  OtherHH(i) += 1
               End If
            End With

            ' Bands run from 1 (5000 and up) down to 10 (0.01 to 99.99). For example, Giving =
            ' 1750 falls in 1500–1999.99 and increments AmtRange(i, 4).
            Select Case Giving
               Case Is >= 5000D
                  AmtRange(i, 1) += 1
               Case 2500D To 4999.99D
                  AmtRange(i, 2) += 1
               Case 2000D To 2499.99D
                  AmtRange(i, 3) += 1
               Case 1500D To 1999.99D
                  AmtRange(i, 4) += 1
               Case 1000D To 1499.99D
                  AmtRange(i, 5) += 1
               Case 750D To 999.99D
                  AmtRange(i, 6) += 1
               Case 500D To 749.99D
                  AmtRange(i, 7) += 1
               Case 250D To 499.99D
                  AmtRange(i, 8) += 1
               Case 100D To 249.99D
                  AmtRange(i, 9) += 1
               Case 0.01D To 99.99D
                  AmtRange(i, 10) += 1
            End Select
         End If

         ' The last selected fund has no successor, so it never updates Level. majorRange is the
         ' max of the next fund's columns 1 and 2.
         If i < SelectedFundsCount Then
            majorRange = max(FundTotals(FundsSet(i + 1), 1), FundTotals(FundsSet(i + 1), 2))
            If Giving > 0 Then
               ' The order matters: equality and majorRange = 0 are tested before any division, so
               ' Giving / majorRange never divides by zero. With majorRange = 1000, Giving = 1300
               ' gives ratio 1.3 (Level 2), 1200 gives Level 3, 1100 gives Level 4, and 900 gives
               ' Level 6.
               If Giving = majorRange Then
                  Level(i, 5) += 1
               ElseIf majorRange = 0 Then
                  Level(i, 1) += 1
               ElseIf Giving < majorRange Then
                  Level(i, 6) += 1
               ElseIf Giving / majorRange >= 1.3 Then
                  Level(i, 2) += 1
               ElseIf Giving / majorRange >= 1.15 Then
                  Level(i, 3) += 1
               Else
                  Level(i, 4) += 1
               End If
            ElseIf majorRange > 0 AndAlso Not RangeNeeded Then
               If Donor.IsActive Then
                  Level(i, 7) += 1
               End If
            End If
         End If
      Next i

   End Sub

   ''' <summary>
   ''' Lists each in-range transaction with one row per included split. The first included split
   ''' carries donor, date, type, net amount and memo; later splits carry only fund and amount. Net
   ''' amounts are summed by transaction type into trailing totals rows. Returns True whenever any
   ''' row was produced, including when the PDF document could not be created.
   ''' </summary>
   Public Shared Function DetailReport(ByVal ActiveOnly As Boolean, ByVal TaxDedOnly As Boolean, ByVal PledgeOnly As Boolean, ByVal SelectedFunds As Boolean, Optional ByVal ByTransType As Integer = 0) As Boolean
      Dim FirstTrans As Boolean
      Dim Bucket As Decimal

      Const ColCount As Integer = 8

      Dim Totals(10) As Decimal
      Dim info() As String
      Dim Donor As objFund = Nothing
      Dim Trans As objTransaction
      Dim Split As objSplitEntry
      Dim Output As New ArrayList
      Dim TransOutput As ArrayList
      Dim row() As String
      Dim table As objPDFtable = Nothing
      Dim cell() As objPDFtableCell

      ' Advance runs at KickOut once per transaction, skipped ones included, so the bar reaches
      ' exactly Databases.Transactions.Count.
      StatusBarManager.Maximum = Databases.Transactions.Count
      For Each Trans In Databases.Transactions.Records
         With Trans
            ' Failed transactions are dropped as soon as any filter is in use; only the unfiltered
            ' report lists them.
            If .IsFAILED And (TaxDedOnly Or PledgeOnly Or SelectedFunds Or ByTransType <> 0) Then
               GoTo KickOut
            End If
            If ByTransType <> 0 Then
               ' The ALL, FEE and CONTRIBUTION cases are empty, so those choices filter nothing.
               ' AUTOPAY keeps only transactions whose RefNum matches "AutoPay" in any letter
               ' case.
               Select Case ByTransType
                  Case TransTypes.ALL
                  Case TransTypes.AUTOPAY
                     If .RefNum <> "AutoPay" Then GoTo KickOut
                  Case TransTypes.FEE
                  Case TransTypes.CONTRIBUTION
                  Case TransTypes.DONATION
                     If .TransType <> TransTypes.DONATION Then GoTo KickOut
                  Case TransTypes.EXPENSE
                     If .TransType <> TransTypes.EXPENSE Then GoTo KickOut
               End Select
            End If
            If Not DateWithinRange(.TransDate, FirstDate, LastDate) Then GoTo KickOut

            If (.IsVOID Or .IsFAILED) And Not TaxDedOnly And Not PledgeOnly And Not SelectedFunds And ByTransType = 0 Then ' want all voided and failed transactions listed, but have no way of splitting totals by fund.
               ' Void and failed rows carry only name, date and type, with no amounts, and add
               ' nothing to Totals.
               ReDim row(ColCount)
               row(1) = GetRecordName(.BT)
               row(2) = AsDate(.TransDate)
               row(3) = .TransTypeName

               Output.Add(row)
            Else
               FirstTrans = True
               ' The fee is subtracted from the first split that passes the filters, then Bucket
               ' is cleared. With a fee of 2.50 and splits of 100 and 50, the rows show 97.50 and
               ' 50. If the first split is filtered out, the fee moves to the next included one.
               Bucket = .Fee
               For Each Split In .SplitEntries
                  If SelectedFunds Then ' active, selected funds, all donors
                     ' SelectedFundsArray is indexed by fund number, while the Funds collection is
                     ' keyed by that number as a string.
                     If Not SelectedFundsArray(Split.Fund) Then
                        Continue For
                     Else
                        Donor = Databases.Transactions.Funds.Item(CStr(Split.Fund))
                     End If
                  Else
                     Donor = Databases.Transactions.Funds.Item(CStr(Split.Fund))
                     ' Donor holds a fund record here, and is tested against the active,
                     ' tax-deductible and pledge filters in that order.
                     With Donor
                        If ActiveOnly And Not .IsActive Then
                           Continue For
                        ElseIf TaxDedOnly And Not .IsTaxDeductible Then
                           Continue For
                        ElseIf PledgeOnly And Not .IsPledge Then
                           Continue For
                        End If
                     End With
                  End If
                  ReDim row(ColCount)
                  If FirstTrans Then
                     FirstTrans = False
                     row(1) = GetRecordName(.BT)
                     row(2) = AsDate(.TransDate)
                     ' When there is a fee, the type column also shows the gross TotalAmount,
                     ' because the Total column shows NetAmount.
                     If Bucket <> 0 Then
                        row(3) = .TransTypeName + " " + AsCurrency(.TotalAmount) + " " + .RefNum
                     Else
                        row(3) = .TransTypeName + " " + .RefNum
                     End If
                     row(4) = AsCurrency(.NetAmount)
                     row(8) = .Memo
                     ' Cash and check contributions get neither a Dep-ID nor the "CGA-" prefix;
                     ' every other type gets both where they apply.
                     Select Case .TransType
                        Case TransTypes.CASH_CONTRIBUTIONS, TransTypes.CHECK_CONTRIBUTIONS
                        Case Else
                           row(5) = .DepositID
                           If .IsCGA Then
                              row(3) = "CGA-" + row(3)
                           End If
                     End Select
                     ' A transaction's NetAmount is added once, only when at least one of its
                     ' splits is included. Totals has slots 0 to 10, indexed by TransType.
                     Totals(.TransType) += .NetAmount
                  End If
                  row(6) = Donor.Name
                  row(7) = AsCurrency(Split.Amount - Bucket) ' split amount
                  Bucket = 0
                  Output.Add(row)
               Next
            End If
         End With
KickOut:
         StatusBarManager.Advance()
      Next

      If Output.Count > 0 Then
         Dim totalrow() As String

         ' One totals row is built per transaction type; only the first is labelled "Totals" in
         ' column 1.
         TransOutput = New ArrayList
         ReDim totalrow(ColCount)
         totalrow(1) = "Totals"
         ' Relies on the types from Cash to CASH_CONTRIBUTIONS being one contiguous run of values.
         For i As Integer = TransTypes.Cash To TransTypes.CASH_CONTRIBUTIONS
            totalrow(3) = Database_Transactions.TransTypeNames(CStr(i))
            totalrow(4) = AsCurrency(Totals(i))
            TransOutput.Add(totalrow)
            ' A fresh array is allocated after each Add, because ArrayList stores the array
            ' reference; reusing one array would make every totals row show the last type.
            ReDim totalrow(ColCount)
         Next

         ' The header uses the same nine slots as the data rows, with slot 0 left blank.
         info = {"", "Donor", "Date", "Type / Ref", "Total", "Dep-ID", "Fund", "Amount", "Memo"}
         Select Case OutputFileType
            Case FileTypes.CSV
               ' For CSV the header goes first, then the detail rows, then the totals rows.
               Output.Insert(0, info)
               For Each row In TransOutput
                  Output.Add(row)
               Next
               WriteToCSV(ReportFilename, DocName, Output)
            Case FileTypes.PDF
               Dim doc As objPdfDocument

               doc = CreatePdfReportDoc(DateLabel)
               ' If the document could not be created, nothing is written or shown, but the
               ' function still returns True below.
               If doc IsNot Nothing Then
                  With doc
                     table = New objPDFtable(ColCount)
                     With table
                        .WidthPercentage = 100
                        .SetWidths({1.5, 0.625, 1.1875, 0.75, 0.375, 1.25, 0.625, 1})
                        .DefaultFont = FontSize8.NORMAL
                        cell = .FormatCells(ColCount, 1, 6, CellBorder.BOTTOM)
                        .AddRow(info, FontSize8.BOLD, cell)
                        .HeaderRows = 1
                        cell = .FormatCells(ColCount, 0, 5, CellBorder.NONE)
                        ' Indices match the header slots: Total is right-aligned, Dep-ID centred
                        ' and Amount right-aligned.
                        cell(4).HorizontalAlignment = Element.ALIGN_RIGHT
                        cell(5).HorizontalAlignment = Element.ALIGN_CENTER
                        cell(7).HorizontalAlignment = Element.ALIGN_RIGHT

                        For Each row In Output
                           .AddRow(row, cell)
                        Next
                        ' An empty row separates the detail lines from the bold totals rows.
                        .AddEmptyRow()
                        For Each row In TransOutput
                           .AddRow(row, FontSize8.BOLD, cell)
                        Next
                     End With
                     doc.Add(table)
                     .Close()
                     table = Nothing
                  End With
                  PDFViewer.Show(DocName, ReportFilename, True)
               Else
               End If
         End Select
         Output.Clear()
         TransOutput.Clear()
         Return True
      End If
      Return False
   End Function
   ''' <summary>
   ''' Lists each deposit dated within FirstDate–LastDate with its total and six payment-category
   ''' amounts, then adds a totals row. Returns False when no deposit falls in range.
   ''' </summary>
   Private Shared Function DepositsSummary() As Boolean
      Dim info() As String
      Const ColCount As Integer = 9
      Dim Deposit As objDeposit
      Dim Output As New ArrayList
      Dim row() As String
      Dim TotalRow() As String = Nothing
      Dim TotalCash As Decimal = 0
      Dim TotalChecks As Decimal = 0
      Dim TotalDebit As Decimal = 0
      Dim TotalCreditCard As Decimal = 0
      Dim TotalSecurities As Decimal = 0
      Dim TotalOther As Decimal = 0
      Dim table As objPDFtable
      Dim cell() As objPDFtableCell

      For Each Deposit In Databases.Transactions.Deposits
         With Deposit
            ' Deposits outside the date range jump to KickOut, just before Next, and add nothing
            ' to the totals.
            If Not DateWithinRange(.DepositDate, FirstDate, LastDate) Then GoTo KickOut
            ReDim row(ColCount)
            row(0) = ""
            row(1) = AsDate(.DepositDate)
            row(2) = .ID
            row(3) = AsCurrency(.TotalAmount)
            row(4) = AsCurrency(.TotalCash)
            row(5) = AsCurrency(.TotalChecks)
            row(6) = AsCurrency(.TotalDebits)
            row(7) = AsCurrency(.TotalCreditCard)
            row(8) = AsCurrency(.TotalSecurities)
            row(9) = AsCurrency(.TotalOther)
            Output.Add(row)
            TotalCash += .TotalCash
            TotalChecks += .TotalChecks
            TotalDebit += .TotalDebits
            TotalCreditCard += .TotalCreditCard
            TotalSecurities += .TotalSecurities
            TotalOther += .TotalOther
         End With
KickOut:
      Next
      If Output.Count > 0 Then
         ReDim TotalRow(ColCount)
         TotalRow(0) = ""
         TotalRow(1) = "Totals"
         TotalRow(2) = ""
         ' The grand total is the sum of the six category totals, not of each deposit's
         ' TotalAmount. For example, 400 cash plus 600 checks shows 1000 even if a deposit's own
         ' total differs.
         TotalRow(3) = AsCurrency(TotalCash + TotalChecks + TotalDebit + TotalCreditCard + TotalSecurities + TotalOther)
         TotalRow(4) = AsCurrency(TotalCash)
         TotalRow(5) = AsCurrency(TotalChecks)
         TotalRow(6) = AsCurrency(TotalDebit)
         TotalRow(7) = AsCurrency(TotalCreditCard)
         TotalRow(8) = AsCurrency(TotalSecurities)
         TotalRow(9) = AsCurrency(TotalOther)

         info = {"", "Date", "ID", "Total", "Cash", "Checks", "Debit", "CreditCard", "Securities", "Other"}
         Select Case OutputFileType
            Case FileTypes.CSV
               Output.Insert(0, info)
               Output.Add(TotalRow)
               WriteToCSV(ReportFilename, DocName, Output)
            Case FileTypes.PDF
               Dim doc As objPdfDocument

               doc = CreatePdfReportDoc(DateLabel)
               If doc IsNot Nothing Then
                  With doc
                     table = New objPDFtable(ColCount)
                     With table
                        .WidthPercentage = 100
                        .SetWidths({0.9, 0.5, 1.06, 1, 1.06, 1, 1, 1, 0.875})
                        cell = .FormatCells(ColCount, 1, 6, CellBorder.BOTTOM)
                        .AddRow(info, FontSize10.BOLD, cell)
                        .HeaderRows = 1
                        ' Only the ID column is re-aligned to centre; the other columns keep the
                        ' formatting from FormatCells.
                        cell = .FormatCells(ColCount, 2, 5, CellBorder.NONE)
                        cell(2).HorizontalAlignment = Element.ALIGN_CENTER
                        For Each row In Output
                           .AddRow(row, cell)
                        Next
                        .AddEmptyRow()
                        .AddRow(TotalRow, FontSize10.BOLD, cell)
                     End With
                     doc.Add(table)
                     .Close()
                     table = Nothing
                  End With
                  PDFViewer.Show(DocName, ReportFilename, True)
               Else
               End If
         End Select
         Output.Clear()
         Return True
      End If
      Return False
   End Function
   ''' <summary>
   ''' Lists automatic payments whose IsActive equals ShowActive, with one row per split. When there
   ''' is more than one split, an italic total row is added. Slot 0 of each row is a marker for PDF
   ''' styling: "T" starts a payment, "I" is its total line, and other rows leave it unset, which
   ''' matches neither marker.
   ''' </summary>
   Private Shared Function AutoPaymentsReport(ByVal ShowActive As Boolean) As Boolean
      Dim info() As String
      Const ColCount As Integer = 6
      Dim table As objPDFtable
      Dim cell() As objPDFtableCell
      Dim DefaultCell() As objPDFtableCell = Nothing
      Dim NewTransCell() As objPDFtableCell = Nothing
      Dim Auto As objAutomaticPayment
      Dim oSplit As objSplitEntry
      Dim Output As New ArrayList
      Dim row() As String

      For Each Auto In Databases.Transactions.AutomaticPayments
         With Auto
            ' This condition amounts to IsActive = ShowActive.
            If (ShowActive And .IsActive) Or (Not ShowActive And Not .IsActive) Then
               ReDim row(ColCount)
               row(0) = "T"
               row(1) = GetRecordName(Auto)
               row(2) = Database_Transactions.TransTypeNames(CStr(.TransType))
               row(3) = AsDate(.StartDate)
               ' Shows "no end date" when EndDate has no value.
               row(4) = IIf(.EndDate.HasValue, AsDate(.EndDate), "no end date")
               ' The first split fills the row already holding donor, type and dates; after each
               ' Add a blank row is created. The donor details therefore appear only on the first
               ' split line, and a payment with no splits produces no rows.
               For Each oSplit In .SplitEntries
                  With oSplit
                     row(5) = Databases.Transactions.Funds.Item(CStr(.Fund)).Name ' fund
                     row(6) = AsCurrency(.Amount) ' amount
                     Output.Add(row)
                     ReDim row(ColCount)
                  End With
               Next
               ' After the loop, row is the fresh blank array, so the total line has only the
               ' marker and the amount.
               If .SplitEntries.Count > 1 Then
                  row(0) = "I"
                  row(6) = AsCurrency(.TotalAmount) ' amount
                  Output.Add(row)
               End If
            End If
         End With
      Next

      If Output.Count > 0 Then
         info = {"", "Donor", "Payment Type", "Start Date", "End Date", "Fund", "Amount"}
         Select Case OutputFileType
            Case FileTypes.PDF
               Dim doc As objPdfDocument

               doc = CreatePdfReportDoc(DateLabel)
               If doc IsNot Nothing Then
                  With doc
                     table = New objPDFtable(ColCount)
                     With table
                        .WidthPercentage = 100
                        .SetWidths({2.25, 1.125, 0.875, 0.875, 1.75, 0.875})
                        cell = .FormatCells(ColCount, 1, 6, CellBorder.BOTTOM)
                        .AddRow(info, FontSize10.BOLD, cell)
                        .HeaderRows = 1
                        NewTransCell = .FormatCells(ColCount, 1, 4, CellBorder.TOP)
                        NewTransCell(1).HorizontalAlignment = Element.ALIGN_LEFT
                        NewTransCell(5).HorizontalAlignment = Element.ALIGN_LEFT
                        NewTransCell(6).HorizontalAlignment = Element.ALIGN_RIGHT
                        DefaultCell = .FormatCells(ColCount, 1, 5, CellBorder.NONE)
                        DefaultCell(1).HorizontalAlignment = Element.ALIGN_LEFT
                        DefaultCell(5).HorizontalAlignment = Element.ALIGN_LEFT
                        DefaultCell(6).HorizontalAlignment = Element.ALIGN_RIGHT
                        For Each row In Output
                           ' "T" rows use cells with a top border, so each payment starts under a
                           ' rule; all other rows use borderless cells.
                           If row(0) = "T" Then
                              cell = NewTransCell
                           Else
                              cell = DefaultCell
                           End If
                           If row(0) = "I" Then
                              .AddRow(row, FontSize10.ITALIC, cell)
                           Else
                              .AddRow(row, cell)
                           End If
                        Next
                        ' The table's default cell border is switched to TOP just before the
                        ' trailing empty row is added.
                        .DefaultCell.Border = CellBorder.TOP
                        .AddEmptyRow()
                     End With
                     doc.Add(table)
                     .Close()
                     table = Nothing
                  End With
                  PDFViewer.Show(DocName, ReportFilename, True)
               End If
            Case FileTypes.CSV
               ' CSV output has no totals section; the marker letters in slot 0 stay in the rows
               ' passed to WriteToCSV.
               Output.Insert(0, info)
               WriteToCSV(ReportFilename, DocName, Output)
         End Select
         Output.Clear()
         Return True
      Else
         Return False
      End If
   End Function

   ''' <summary>
   ''' Builds the report's PDF with the congregation name and DocName in bold, then the optional
   ''' Header1 plain and Header2 in italic. It adds a footer with today's date and right-aligned
   ''' page numbers. Returns Nothing when CreateDocument fails, so callers must check before adding
   ''' a table.
   ''' </summary>
   Private Shared Function CreatePdfReportDoc(Optional ByVal Header1 As String = "", Optional ByVal Header2 As String = "", Optional ByVal Landscape As Boolean = False) As objPdfDocument
      ' The header height grows by 0.1 for each optional header line present: 1.0 with none, 1.2
      ' with both.
      Dim HeaderHeight As Single = 1.0
      Dim HeaderText As New objTextBlock
      Dim doc As New objPdfDocument

      With HeaderText
         .AddParagraph(Databases.Settings.Congregation.Name, FontSize10.BOLD)
         .AddParagraph(DocName, FontSize10.BOLD)
         If Header1 <> "" Then
            .Add(Header1)
            HeaderHeight += 0.1
         End If
         If Header2 <> "" Then
            .Add(Header2, FontSize10.ITALIC)
            HeaderHeight += 0.1
         End If
      End With

      With doc
         ' Landscape uses Letter rotated; otherwise Letter portrait.
         If .CreateDocument(ReportFilename, IIf(Landscape, PageSize.LETTER.Rotate, PageSize.LETTER), 0.5, 0.5, HeaderHeight, 0.9, 0.5, 0.5, True, True) Then
            .SetHeaderTextBlock(Nothing, HeaderText, Nothing)
            .SetFooter("", "", Format(Now, "MMM-dd-yyyy"), Nothing)
            .ShowPageNumber = PageNumberAlignment.RIGHT
            Return doc
         Else
            ' The document is closed before Nothing is returned.
            .Close()
            Return Nothing
         End If
      End With
   End Function

End Class
