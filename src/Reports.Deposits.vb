' Builds two reports for one deposit from the transaction records between its FirstTransaction and
' LastTransaction: a detailed listing with totals by deposit type and by fund, and a deposit slip
' of cash and checks. Each routine looks up the deposit in Databases.Transactions.Deposits, walks
' the records, and collects string-array rows in ArrayLists. It then writes the rows either to a
' PDF table through CreatePdfReportDoc and PDFViewer or to a CSV through
' FileSystemInterface.WriteToCSV, depending on OutputFileType. DepositReport accumulates amounts
' in the shared FundTotals array, indexed by fund code and transaction type. Option Compare Text
' makes string comparisons here, such as the "T" marker test, case-insensitive.
Option Compare Text

#Region "Imports statements"


Imports iTextSharp.text
Imports iTextSharp.text.pdf

#End Region

Partial Public Class Reports

#Region "variable declarations"

#End Region

#Region "Report types"

   Public Class Categories
      Public Const GIVING As String = "Giving and Payments"
      Public Const TRANSACTIONS As String = "Transactions"
      Public Const MEMBERSHIP As String = "Membership"
      Public Const RE As String = "RE"
      Public Const DEPOSITS As String = "Deposits"
   End Class

   Private Enum GivingDataFields As Integer
      unused = 0
      PrimaryFirstName1 = 1
      PrimaryLastName1 = 2
      AffiliationType1 = 3
      AffiliationYear1 = 4
      PrimaryFirstName2 = 5
      PrimaryLastName2 = 6
      AffiliationType2 = 7
      AffiliationYear2 = 8
      StreetAddress = 9
      City = 10
      State = 11
      Zip = 12
      Phone = 13
      PrimaryEmail1 = 14
      PrimaryEmail2 = 15
      DonorType = 16
   End Enum

   ''' <summary>
   ''' Values are explicit and not in declaration order, so FEESDUE (5) and ATTENDEE (6) sit between
   ''' FEES and GIVING numerically even though they are declared last.
   ''' </summary>
   Private Enum ReportTypes As Integer
      PLEDGES = 1
      CONTRIBS = 2
      PAYMENTS = 3
      FEES = 4
      GIVING = 7
      FUNDSTOTALS = 8
      NONCONTRIB = 9
      BELOWMIN = 10
      PLEDGEEXEMPT = 11
      DIDNOTRENEW = 12
      OVERPAIDPLEDGES = 13
      UNACKPLEDGES = 14
      UNPAIDPLEDGES = 15
      FEESDUE = 5
      ATTENDEE = 6
   End Enum

   Private Enum TransactionGroups As Integer
      PLEDGES = 1
      CONTRIBS = 2
      EXEMPT = 4
      UNACKPLEDGE = 5
   End Enum

#End Region

#Region "Generate report Functions"

   ''' <summary>
   ''' arguments(0) is the deposit ID; the optional arguments(1) keeps FundTotals filled after the
   ''' report, and the optional arguments(2) selects the Deposits folder instead of TEMP for the
   ''' PDF.
   ''' </summary>
   Private Shared Sub DepositReport(ByVal arguments() As Object)

      Dim DepositID As String = arguments(0)
      Dim Totals As Boolean = False
      Dim toScreen As Boolean = False

      Dim rowData() As String
      Dim i, DataCols As Integer
      Dim TotalFee As Decimal
      Dim D1 As Date
      Dim Summary As ArrayList
      Dim DepData As New ArrayList
      Dim DupTransType, Fund As Integer

      If UBound(arguments) > 0 Then
         Totals = arguments(1)
      End If

      If UBound(arguments) > 1 Then
         toScreen = arguments(2)
      End If

      ' Rows are ReDim'd to indexes 0 to 7. Element 0 is a marker column, set to "T" on summary
      ' total lines, and elements 1 to 7 hold the visible columns.
      DataCols = 7S

      ' Row 0 holds per-type totals, with (0,0) counting cash and check items, and column 0 of
      ' each fund row holds that fund's total. Fund codes and transaction types are used directly
      ' as indexes, so they must not exceed these counts.
      ReDim FundTotals(Databases.Transactions.Funds.Count, Databases.Transactions.DepositTypes.Count)

      Dim Deposit As objDeposit = CType(Databases.Transactions.Deposits(DepositID), objDeposit)

      With Deposit

         D1 = .DepositDate

         ' Every record in the range advances the bar, including records that are not deposit
         ' items, so the maximum equals the range length.
         StatusBarManager.Maximum = .LastTransaction - .FirstTransaction + 1
         For i = .FirstTransaction To .LastTransaction
            With Databases.Transactions.Records(i)
               If .IsDepositItem Then
                  DupTransType = .TransType
                  ' The fee is subtracted from the first split only and then zeroed. For example,
                  ' a total of 100 with a fee of 3 and splits of 60 and 40 gives fund amounts of
                  ' 57 and 40.
                  TotalFee = .Fee
                  ReDim rowData(DataCols)
                  rowData(1) = GetRecordName(.BT)
                  rowData(2) = Format(.TransDate, "MMM-dd-yyyy")
                  ' When a fee exists, the Type/Ref text shows the gross amount, while column 4
                  ' shows the net amount.
                  If TotalFee <> 0 Then
                     rowData(3) = .TransTypeName & " " & AsCurrency(.TotalAmount) & " " & .RefNum
                  Else
                     rowData(3) = .TransTypeName & " " & .RefNum
                  End If
                  rowData(4) = AsCurrency(.NetAmount)

                  rowData(7) = .Memo
                  FundTotals(0, DupTransType) += .NetAmount

                  ' Only cash and check items are counted in (0,0); other types add to their
                  ' column total without a count.
                  Select Case DupTransType
                     Case TransTypes.Check, TransTypes.Cash
                        FundTotals(0, 0) += 1
                     Case Else
                        'skip
                  End Select

                  ' The first split fills the row that already holds donor, date, type and memo.
                  ' After each Add, rowData becomes a fresh blank array, so later splits produce
                  ' rows that carry only a fund and an amount.
                  For Each Entry As objSplitEntry In .SplitEntries
                     With Entry
                        rowData(5) = Databases.Transactions.Funds.Item(CStr(.Fund)).Name
                        rowData(6) = AsCurrency(Decimal.Subtract(.Amount, TotalFee))
                        FundTotals(.Fund, 0) += Decimal.Subtract(.Amount, TotalFee)
                        FundTotals(.Fund, DupTransType) += Decimal.Subtract(.Amount, TotalFee)
                        TotalFee = 0
                        DepData.Add(rowData)
                        ReDim rowData(DataCols)
                     End With
                  Next Entry
               End If
            End With
            StatusBarManager.Advance()
         Next i
      End With

      Summary = New ArrayList
      Dim FundSum As New ArrayList
      Dim blankRow() As String
      Dim SumTitles() As String = {"", "DEPOSIT TOTALS", "", "By Type:", "", "By Fund:", "", ""}
      Dim SumAmount() As String
      Dim GrandTot As Decimal

      'by type
      For i = 1 To Databases.Transactions.DepositTypes.Count
         ' Index i starts at 1 so it matches the type columns of FundTotals, and each deposit type
         ' gets a line, even when its total is zero.
         FundSum.Add({"", "", "", CStr(Databases.Transactions.DepositTypes.Item(i).Name), AsCurrency(FundTotals(0, i)), "", "", ""})
         GrandTot += FundTotals(0, i)
         ' Right after the check-type line, a marked "T" subtotal of the deposit's cash plus
         ' checks is inserted, so the PDF draws a top border above it.
         If i = TransTypes.Check Then
            'add cash subtotal line
            FundSum.Add({"T", "", "", "", AsCurrency(Decimal.Add(Deposit.TotalCash, Deposit.TotalChecks)), "", "", ""})
         End If
      Next i
      'total line
      FundSum.Add({"T", "", "", "Total", AsCurrency(GrandTot), "", "", ""})

      'by fund
      Dim index As Integer = 0
      ' Funds with a nonzero total fill columns 5 and 6 of the existing FundSum rows, beside the
      ' type lines. If there are more such funds than rows, blank rows are appended. For example,
      ' three types make five rows, so a sixth fund adds a row.
      For Each FundRecord As objFund In Databases.Transactions.Funds
         Fund = FundRecord.Code
         If FundTotals(Fund, 0) <> 0 Then
            If index = FundSum.Count Then
               ReDim blankRow(DataCols)
               FundSum.Add(blankRow)
            End If

            ' SumAmount refers to the array stored in FundSum, so the assignments below change
            ' that row in place.
            SumAmount = FundSum.Item(index)

            SumAmount(5) = FundRecord.Name
            SumAmount(6) = AsCurrency(FundTotals(Fund, 0))
            index = index + 1
         End If
      Next

      'the header rows section
      Summary.Add({"", "Deposit Date: " & Format(D1, "MMM-dd-yyyy"), "", "", "", "", "", ""})
      Summary.Add({"", "Deposit ID: " & Trim(DepositID), "", "", "", "", "", ""})
      ' These three rows become the table's HeaderRows below; Summary.Count is 3.
      Summary.Add({"", "Donor", "Date", "Type / Ref", "Total", "Fund", "Amount", "Memo"})

      Select Case OutputFileType
         Case FileTypes.PDF

            ' With toScreen the file goes to the Deposits folder, otherwise to TEMP; the viewer
            ' receives Not toScreen.
            ReportFilename = FileSystemInterface.DefaultFilename(IIf(toScreen, "Deposits", Folders.TEMP), DocName & " " & Format(D1, "MMM-dd-yyyy") & " ID" & Trim(DepositID)) & ".pdf"
            Dim pdfDoc As objPdfDocument = CreatePdfReportDoc("", "", True)

            If pdfDoc IsNot Nothing Then

               With pdfDoc

                  Dim pt As New objPDFtable(DataCols)
                  With pt
                     .WidthPercentage = 100
                     ' Relative widths for the seven table columns.
                     Dim pw() As Single = {30, 12, 22, 12, 24, 12, 20}
                     .SetWidths(pw)

                     ' The date and ID rows are borderless. The default cell is then restyled
                     ' (centered, 26 high, bottom border) for the column-title row only.
                     .DefaultCell.Border = CellBorder.NONE
                     .AddRow(Summary(0))
                     .AddRow(Summary(1))
                     With .DefaultCell
                        .HorizontalAlignment = Element.ALIGN_CENTER
                        .FixedHeight = 26
                        .VerticalAlignment = Element.ALIGN_BOTTOM
                        .Border = CellBorder.BOTTOM
                     End With
                     .AddRow(Summary.Item(2), FontSize10.BOLD)

                     'set number of header rows based on
                     'number of summary rows
                     .HeaderRows = Summary.Count
                     .DefaultCell.MinimumHeight = 0
                     ' FormatCells gives per-column cell formats. Columns 4 and 6 hold amounts and
                     ' are right-aligned; columns 5 and 7 hold text and get left padding.
                     Dim cells = .FormatCells(DataCols, 0, 5, CellBorder.BOTTOM)
                     cells(4).HorizontalAlignment = Element.ALIGN_RIGHT
                     cells(6).HorizontalAlignment = Element.ALIGN_RIGHT
                     cells(5).PaddingLeft = 5
                     cells(7).PaddingLeft = 5
                     For Each DetailRow As String() In DepData
                        .AddRow(DetailRow, cells)
                     Next
                     'summary titles
                     With .DefaultCell
                        .HorizontalAlignment = Element.ALIGN_LEFT
                        .FixedHeight = 26
                        .VerticalAlignment = Element.ALIGN_BOTTOM
                        .Border = CellBorder.BOTTOM
                     End With
                     ' The DefaultCell settings above apply only to this title row; summary rows
                     ' use the cells formats below.
                     .AddRow(SumTitles, FontSize10.BOLDITALIC)
                     .DefaultCell.MinimumHeight = 0
                     cells = .FormatCells(DataCols, 0, 5, CellBorder.NONE)
                     cells(4).HorizontalAlignment = Element.ALIGN_RIGHT
                     cells(6).HorizontalAlignment = Element.ALIGN_RIGHT
                     ' The left border on column 5 separates the by-type block from the by-fund
                     ' block.
                     cells(5).Border = CellBorder.LEFT
                     For Each SumRow As String() In FundSum
                        ' The border is reset for each row, so only "T" total lines get a line
                        ' above their amount.
                        cells(4).Border = IIf(SumRow(0) = "T", CellBorder.TOP, CellBorder.NONE)
                        .AddRow(SumRow, FontSize10.BOLD, cells)
                     Next

                  End With

                  .Add(pt)
                  .Close()
                  pt = Nothing
               End With
               pdfDoc = Nothing
               PDFViewer.Show(DocName, ReportFilename, Not toScreen)
            End If

         Case FileTypes.CSV

            ' CSV output always uses the Deposits folder, regardless of toScreen.
            ReportFilename = FileSystemInterface.DefaultFilename("Deposits", DocName & " " & Format(D1, "MMM-dd-yyyy") & " ID" & Trim(DepositID)) & ".csv"
            'insert header rows in front of detail
            For i = 0 To Summary.Count - 1
               ' Inserting at index i keeps the header rows in their original order ahead of the
               ' detail rows.
               DepData.Insert(i, Summary.Item(i))
            Next i
            'separator row
            DepData.Add(SumTitles)
            'add summary data
            For Each FundRow As String() In FundSum
               ' Clears the "T" marker so it is not written to the CSV. This changes the shared
               ' FundSum rows, which are not used again afterward.
               FundRow(0) = ""
               DepData.Add(FundRow)
            Next
            FileSystemInterface.WriteToCSV(ReportFilename, DocName, DepData)

      End Select

      ' FundTotals stays filled only when the caller asked for totals.
      If Not Totals Then FundTotals = Nothing

      Summary.Clear()
      DepData.Clear()
      FundSum.Clear()

   End Sub

   ''' <summary>
   ''' Returns False and writes nothing when the deposit has no checks and its cash is not positive;
   ''' otherwise it writes the slip and returns True.
   ''' </summary>
   Private Shared Function DepositSlip(ByVal arguments() As Object) As Boolean

      Dim DepID As String = arguments(0)
      Dim Cash As Decimal = 0
      Dim Checks As Decimal = 0
      Dim DataCols As Integer = 4S
      Dim ChkList As New ArrayList
      Dim ChkSum, DepData As ArrayList
      Dim i As Integer
      Dim DepDate As System.Nullable(Of Date)
      Dim rowdata() As String

      With CType(Databases.Transactions.Deposits(DepID), objDeposit)
         DepDate = .DepositDate

         'iterate deposit details
         For i = .FirstTransaction To .LastTransaction
            With Databases.Transactions.Records(i)
               ' Only cash and check records count, using their gross TotalAmount; every other
               ' transaction type is ignored.
               Select Case .TransType
                  Case TransTypes.Cash
                     Cash += .TotalAmount
                  Case TransTypes.Check
                     ' Five-element rows put the reference number in column 2 and the amount in
                     ' column 3.
                     ChkList.Add({"", "", .RefNum, AsCurrency(.TotalAmount), ""})
                     Checks += .TotalAmount
               End Select
            End With
         Next i
      End With

      If ChkList.Count > 0 Or Cash > 0 Then

         ChkSum = New ArrayList
         'Summary section with total checks
         ChkSum.Add({"", "TOTAL CHECKS (" & ChkList.Count & ")", "", "", AsCurrency(Checks)})
         ChkSum.Add({"", "TOTAL DEPOSIT", "", "", AsCurrency(Cash + Checks)})
         'move cash row to front of checks
         ChkList.Insert(0, {"", "TOTAL CASH", "", "", AsCurrency(Cash)})
         ChkList.Insert(1, {"", "Checks", "", "", ""})

         DepData = New ArrayList

         ' Single-element rows: in the PDF they become spanned header rows, and in the CSV they
         ' are the first lines.
         DepData.Add({"Deposit Date: " & Format(DepDate, "MMM-dd-yyyy")})
         DepData.Add({"Deposit ID: " & Trim(DepID)})

         Select Case OutputFileType
            Case FileTypes.CSV
               ReportFilename = FileSystemInterface.DefaultFilename("Deposits", DocName & " " & Format(DepDate, "MMM-dd-yyyy") & " ID" & Trim(DepID)) & ".csv"
               'insert header rows in front of detail
               For i = 0 To DepData.Count - 1
                  ChkList.Insert(i, DepData(i))
               Next i
               'add summary to end
               For Each chk As String() In ChkSum
                  ChkList.Add(chk)
               Next
               FileSystemInterface.WriteToCSV(ReportFilename, DocName, ChkList)

            Case FileTypes.PDF
               ReportFilename = FileSystemInterface.DefaultFilename(Folders.TEMP, DocName & " " & Format(DepDate, "MMM-dd-yyyy") & " ID" & Trim(DepID)) & ".pdf"

               Dim pdfDoc As objPdfDocument = CreatePdfReportDoc("", "", False)
               If pdfDoc IsNot Nothing Then
                  With pdfDoc
                     Dim pt As New objPDFtable(DataCols)
                     With pt
                        ' The table has four equal columns at 55% of the page width, while the
                        ' detail rows carry five elements.
                        .WidthPercentage = 55
                        Dim pw() As Single = {10, 10, 10, 10}
                        .SetWidths(pw)

                        'add transaction header rows
                        For Each rowdata In DepData
                           .AddSpanRow(rowdata(0))
                        Next
                        .HeaderRows = DepData.Count
                        Dim cells = .FormatCells(DataCols, 0, 5, CellBorder.NONE)
                        cells(3).HorizontalAlignment = Element.ALIGN_RIGHT
                        cells(4).HorizontalAlignment = Element.ALIGN_RIGHT

                        For Each rowdata In ChkList
                           .AddRow(rowdata, cells)
                        Next
                        'right align totals
                        .AddRowCell(ChkSum(0)(1), 3)
                        .DefaultCell.HorizontalAlignment = Element.ALIGN_RIGHT
                        .AddRowCell(ChkSum(0)(4))
                        .DefaultCell.HorizontalAlignment = Element.ALIGN_LEFT
                        .AddRowCell(ChkSum(1)(1), FontSize10.BOLD, 3)
                        .DefaultCell.HorizontalAlignment = Element.ALIGN_RIGHT
                        .AddRowCell(ChkSum(1)(4), FontSize10.BOLD)

                     End With

                     .Add(pt)

                     .Close()

                     pt = Nothing

                  End With

                  pdfDoc = Nothing

                  PDFViewer.Show(DocName, ReportFilename, True)

               End If
         End Select

         ' The lists are emptied only after output, on the path that returns True.
         DepData.Clear()
         ChkList.Clear()
         ChkSum.Clear()
         Return True
      Else
         'No deposit details to report!
         Return False
      End If

   End Function

#End Region

End Class
