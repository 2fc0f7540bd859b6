' Builds the congregation statistics report and tallies per-fund giving for one donor, both as
' shared members of Reports. TallyTransactions walks a donor's regular transactions. It fills the
' shared FundTotals table with pledged, given and exempt figures, and can record which donors fed
' each fund. CongregationStatisticsReport counts households, congregants, children, minors and
' members who joined in each of the last five years. It turns those counts into rows of string
' arrays and writes the rows to a PDF table or a CSV file, as OutputFileType selects. Text
' comparison mode makes string comparisons in this file case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Math


Partial Public Class Reports

    ''' <summary>
    ''' Returns True when at least one regular transaction passes the date filter. FundTotals
    ''' columns filled here are 0 net surplus, 1 pledged amount, 2 given amount, 4 exempt count and
    ''' 5 unacknowledged pledges; column 3 is not touched. Pass Cumulative True to keep adding to
    ''' totals from an earlier call. Sources, when given, must hold one collection per fund index.
    ''' </summary>
    Private Shared Function TallyTransactions(ThisDonor As objDonorEntity, ThisFirstDate As Date?, ThisLastDate As Date?,
                                              Optional CheckDateRange As Boolean = True, Optional Cumulative As Boolean = False,
                                              Optional ByRef Sources() As Collection = Nothing) As Boolean
        'cumulative is true if we are summing this call to the value for a prior call, specificly looking at the withdrawl transactions.
        'the totals of flows and withdrawls will be summed in fund totals, but the totals of withdrawes are lumped togeather
        ' this will allow the treasurers report to show the proper non accumalated fund balance.
        ' b) the true balance of the fund... ie: not less than zero if there where more withdrawes then contributions
        Dim objThisTrans As objTransaction
        Dim objThisSplit As objSplitEntry
        Dim FoundTrans As Boolean = False
        ' A fresh call resets FundTotals to zeros, with one row per fund index plus row 0; a
        ' cumulative call keeps the prior values.
        If Cumulative = False Then
            ReDim FundTotals(Transactions.Funds.Count, 5)
        End If
        ' Running holds each fund's net for this call only, so a surplus is judged per call rather
        ' than across accumulated calls.
        Dim Running(Transactions.Funds.Count) As Decimal

        For Each objThisTrans In Transactions.DonorRecords(ThisDonor, ThisFirstDate, False)
            With objThisTrans
                ' With CheckDateRange False, every record returned by DonorRecords is counted,
                ' whatever its date.
                If CheckDateRange AndAlso Check.DateWithinRange(objThisTrans.TransDate, ThisFirstDate, ThisLastDate) = False Then Continue For
                If .IsRegular = False Then Continue For
                FoundTrans = True
                For Each objThisSplit In objThisTrans.SplitEntries
                    With objThisSplit
                        'NOTE Fund Index 0 is NOT USED
                        Select Case objThisTrans.TransType
                            Case TransTypes.Pledge
                                FundTotals(.Fund, 1) += .Amount
                                Running(.Fund) -= .Amount
                                ' Pledges without an acknowledgement date are counted in column 5.
                                If objThisTrans.AckDate.HasValue = False Then
                                    FundTotals(.Fund, 5) += 1
                                End If
                                If Sources IsNot Nothing Then
                                    ' The donor ID is the key, so each donor is listed at most
                                    ' once per fund, even across several splits or calls.
                                    If Sources(.Fund).Contains(ThisDonor.DonorID) = False Then
                                        Sources(.Fund).Add("", ThisDonor.DonorID, Nothing, Nothing)
                                    End If
                                End If
                            ' Flower, purchase order and expenditure entries add nothing to any
                            ' total.
                            Case EntryTypes.Flower
                            Case EntryTypes.Purchase_Order, EntryTypes.Expenditure
                            Case TransTypes.Exempt
                                FundTotals(.Fund, 4) += 1
                            ' Every other type counts as money given: it raises column 2 and
                            ' offsets the fund's pledges in Running.
                            Case Else
                                FundTotals(.Fund, 2) += .Amount
                                Running(.Fund) += .Amount
                                If Sources IsNot Nothing Then
                                    If Sources(.Fund).Contains(ThisDonor.DonorID) = False Then
                                        Sources(.Fund).Add("", ThisDonor.DonorID, Nothing, Nothing)
                                    End If
                                End If
                        End Select
                    End With
                Next 'Split
            End With
        Next ' transaction
        ' Only a positive net is carried into column 0. For example, a pledge of 100 and gifts of
        ' 60 leave Running at -40, so column 0 gains nothing; gifts of 150 leave 50, which is
        ' added.
        For FundIndex As Integer = 0 To UBound(Running)
            If Running(FundIndex) > 0 Then FundTotals(FundIndex, 0) += Running(FundIndex)
        Next
        Erase Running
        Return FoundTrans
    End Function
    Private Shared Sub CongregationStatisticsReport()

        Const NumYears As Integer = 4
        Dim fundCount As Integer

        ' Row i holds a year in column 0 and its new-member count in column 1; bounds 0 to
        ' NumYears give five years, the current one and the four before it.
        Dim YearDef(NumYears, 1) As Integer

        Dim CongrantCount As Integer = 0
        Dim TotalCongrantCount As Integer = 0 'Includes Kids
        Dim ChildCount As Integer = 0
        Dim MinorCount As Integer = 0
        Dim HouseholdsWithMinors As Integer = 0
        ' Both arrays are indexed by Asc of an affiliation type code, giving 256 slots; the report
        ' reads them back with Asc of each type's ID.
        Dim mAttributes(255) As Integer
        Dim MemAttributes(255) As Integer

        YearDef(0, 0) = Year(Now)
        YearDef(1, 0) = Year(Now) - 1
        YearDef(2, 0) = Year(Now) - 2
        YearDef(3, 0) = Year(Now) - 3
        YearDef(4, 0) = Year(Now) - 4
        YearDef(0, 1) = 0
        YearDef(1, 1) = 0
        YearDef(2, 1) = 0
        YearDef(3, 1) = 0
        YearDef(4, 1) = 0
        ' The status bar advances once per household, so its maximum is the household count.
        StatusBarManager.Maximum = Households.Count

        '''Household Info''
        For Each objEntity As objHousehold In Households.Records
            ' This counter rises once per household, so it feeds the household TOTAL row, not the
            ' congregant total.
            CongrantCount += 1
            With objEntity
                mAttributes(Asc(.HouseholdAffiliationType)) += 1
                For Each objThisMember As objIndividual In .Congregants
                    With objThisMember
                        TotalCongrantCount += 1

                        MemAttributes(Asc(.AffiliationType)) += 1

                        'New Members
                        If .IsMember Then
                            ' A member is counted under the first year row matching
                            ' AffiliationYear; members who joined more than four years ago are not
                            ' counted.
                            For i As Integer = 0 To NumYears
                                Select Case .AffiliationYear
                                    Case YearDef(i, 0)
                                        YearDef(i, 1) += 1
                                        Exit For
                                End Select
                            Next
                        End If
                    End With
                Next 'congregant
                ChildCount += .PrimaryChildren.Count
                Dim MinorList As Collection = .PrimaryMinors

                ' Only households with at least one minor raise HouseholdsWithMinors.
                If MinorList.Count > 0 Then
                    MinorCount += MinorList.Count
                    HouseholdsWithMinors += 1
                End If
                MinorList = Nothing

            End With
            StatusBarManager.Advance()
        Next

        '''Hard copy report
        fundCount = 2
        ' Each row is a string array: a single element marks a section heading, and three elements
        ' give an empty first cell, a label and a count.
        Dim OutputLines As New Collections.ArrayList
        ' With fundCount 2 this spacer has three slots, with only slot 1 set to a space; the same
        ' array is added for every blank separator row.
        Dim dummyRowHeader(0 To fundCount) As String
        dummyRowHeader(1) = " "

        OutputLines.Add(New String() {"Households"})
        For Each AType As objAffiliationType In Households.AffiliationTypes()
            With AType
                If .IsHouseholdType Then
                    OutputLines.Add(New String() {"", .Name, CStr(mAttributes(Asc(.ID)))})
                End If
            End With
        Next
        OutputLines.Add(New String() {"", "TOTAL", CStr(CongrantCount)})
        OutputLines.Add(dummyRowHeader)

        OutputLines.Add(New String() {"Congregants"})
        For Each AType As objAffiliationType In Households.AffiliationTypes()
            With AType
                If .IsCongregantType Then
                    OutputLines.Add(New String() {"", .Name, CStr(MemAttributes(Asc(.ID)))})
                End If
            End With
        Next
        OutputLines.Add(New String() {"", "TOTAL", CStr(TotalCongrantCount)})
        OutputLines.Add(dummyRowHeader)

        OutputLines.Add(New String() {"", "Children", CStr(ChildCount)})
        OutputLines.Add(dummyRowHeader)

        'Minors information
        OutputLines.Add(New String() {"", "Minors (age 18 or younger)", CStr(MinorCount)})
        OutputLines.Add(New String() {"", "Households with Minors", CStr(HouseholdsWithMinors)})
        OutputLines.Add(dummyRowHeader)

        'New Members section
        OutputLines.Add(New String() {"New Members (Still Active)"})

        For x As Integer = 0 To NumYears
            ' Row x reports the year x years back, with the count gathered in YearDef(x, 1).
            OutputLines.Add(New String() {"", CStr(Year(Now) - x), CStr(YearDef(x, 1))})
        Next x

        Select Case OutputFileType
            Case FileTypes.PDF

                Dim pdfReport As objPdfDocument = CreatePdfReportDoc("", "", False)
                ' If no PDF document could be created, nothing is written or shown.
                If pdfReport IsNot Nothing Then

                    With pdfReport
                        Dim headertable As New objPDFtable(fundCount)
                        With headertable
                            .WidthPercentage = 50
                            ' Two columns, the label three times as wide as the count.
                            .SetWidths(New Single() {3, 1})
                            .HeaderRows = 0
                            Dim cells As objPDFtableCell() = .FormatCells(fundCount, 0, 5, CellBorder.NONE)
                            ' Data rows carry their count at index 2, and this cell is set to
                            ' right alignment.
                            cells(2).HorizontalAlignment = iTextSharp.text.Element.ALIGN_RIGHT

                            For Each strArray() As String In OutputLines
                                .AddRow(strArray, cells)
                            Next
                        End With
                        .Add(headertable)
                        ' The document is closed before the viewer opens the report file.
                        .Close()
                        headertable = Nothing
                    End With
                    PDFViewer.Show(DocName, ReportFilename, True)
                End If
            Case FileTypes.CSV
                FileSystemInterface.WriteToCSV(ReportFilename, DocName, OutputLines)
            ' Any other output type produces no file, though the counts are still gathered.
            Case Else
                'Do nothing
        End Select

        ' Clearing the row list and erasing the attribute arrays releases them once output is
        ' done.
        OutputLines.Clear()
        Erase mAttributes
        Erase MemAttributes
    End Sub


End Class
