' Builds a membership statistics report from current household members and former-member records,
' and outputs it either as one CSV file or as a two-table PDF. The single routine first counts
' live members by join year. It then walks the former members to fill two count grids: one by join
' year and length of membership, the other by end year and reason. Each grid becomes a list of
' string-array rows plus a totals row and shared notes, and the output type decides how those rows
' are assembled. Text comparison mode makes every reason match in the Select Case blocks
' case-insensitive.
Option Compare Text

Imports iTextSharp.text

Partial Public Class Reports

#Region " PRIVATE   common / shared variables and routines "

#End Region

#Region " PUBLIC    Reports "

    ''' <summary>
    ''' Reads Databases.Households and OutputFileType and writes to ReportFilename. The progress bar
    ''' is sized to one step per household plus one per former member, and both loops advance it
    ''' once per item, skipped records included.
    ''' </summary>
    Private Shared Sub MembershipStatisticsReport()
        'Create a two-table report showing membership changes by year joined and by year ended.
        'Rows are indexed by years ago (row 1 = current year); the last row collects all earlier years.
        Const START As Integer = 2005

        Dim lineParts() As String
        Dim iYearsTotal As Integer
        Dim arrStats As ArrayList
        Dim arrStatistics As ArrayList
        Dim arrData As ArrayList
        Dim arrData2 As ArrayList
        Dim lineTotals1() As String
        Dim lineTotals2() As String

        Dim iAffYear As Integer
        Dim iEndYear As Integer
        Dim sReason As String
        Dim r As Integer

        Dim i, c, n As Integer

        Dim NOW_YR As Integer = Year(Now)
        ' Rows 1 to 100 are years ago, and row 100 holds all earlier years. Column 0 counts active
        ' members, columns 1 to 9 the length-of-membership buckets, and column 10 deaths.
        Dim TotalMemberships(100, 10) As Integer
        ' Column 0 counts every ended membership in the row's end year. Columns 1 to 6 split that
        ' count by reason in the order Resigned, Revoked, Moved, Deceased, Other, Unknown.
        Dim Yearly_MemberChanges(100, 6) As Integer

        Dim FormerMembers As Collection = Databases.Households.FormerMembers
        StatusBarManager.Maximum = (Databases.Households.Count + FormerMembers.Count)

        '------------------------------------------------------------------------------
        'first, note the number of live membership records
        For Each HH As objHousehold In Databases.Households.Records
            For Each indiv As objIndividual In HH.Congregants
                With indiv
                    If .IsMember Then
                        iAffYear = .AffiliationYear
                        ' Example with NOW_YR 2024: joining in 2024 gives row 1, joining in 2020
                        ' gives row 5, and joining in 1900 (row 125) is capped at row 100. A join
                        ' year one later than now gives row 0, which no table loop reads.
                        r = min(NOW_YR - iAffYear + 1, UBound(TotalMemberships))  'calculate the row for inclusion in the table above
                        TotalMemberships(r, 0) += 1                     '1st col -- still active records
                    End If
                End With
            Next indiv
            StatusBarManager.Advance()
        Next HH
        '------------------------------------------------------------------------------

        '------------------------------------------------------------------------------
        'next, loop through each former member record to catalog membership history
        For Each indiv As objIndividual In FormerMembers
            With indiv
                sReason = .EndedMembershipReason

                ' Records marked Error are left out of both grids. The jump lands before the
                ' progress step, so the bar still reaches its maximum.
                Select Case sReason
                    Case "Error"
                        GoTo NextMemberRec
                    Case Else
                End Select


                iAffYear = .AffiliationYear
                If .EndedMembershipDate.HasValue Then
                    iEndYear = Year(CDate(.EndedMembershipDate))
                Else
                    ' A former member with no end date is counted as ending in 2005, the same year
                    ' as START, so the record still falls inside the second table's year range.
                    iEndYear = 2005
                End If

                r = min(NOW_YR - iAffYear + 1, UBound(TotalMemberships))  'calculate the row for inclusion in the table above
                Dim r2 As Integer = min(NOW_YR - iEndYear + 1, UBound(Yearly_MemberChanges))  'calculate the row for inclusion in the table above
                ' Inclusive span of membership years. Joining in 2010 and ending in 2012 gives 3,
                ' which maps to column 3; joining and ending in the same year gives 1.
                Dim temp As Integer = iEndYear - iAffYear + 1
                ' Deaths are forced to 0 so they land in the Dec'd column whatever their span.
                If sReason = "Deceased" Then temp = 0

                ' Spans 1 to 5 are already their own column numbers, and longer spans collapse
                ' into columns 6 to 9. A span of 0 from an end year one before the join year also
                ' lands in column 10, and a negative span is counted in column 1.
                Select Case temp
                    Case 0
                        temp = 10
                    Case 1 To 5
                        'Do nothing
                    Case 6 To 10
                        temp = 6
                    Case 11 To 15
                        temp = 7
                    Case 16 To 25
                        temp = 8
                    Case Is > 25
                        temp = 9
                    Case Else
                        temp = 1
                End Select

                TotalMemberships(r, temp) += 1                      'column to reflect when the member's role ended
                ' r2 follows the end year rather than the join year, so one record can fall in
                ' different rows of the two grids.
                Yearly_MemberChanges(r2, 0) += 1                    'count of members whose membership was ended

                ' Unmatched reasons, including an empty one, go to the Unknown column. As a
                ' result, columns 1 to 6 of a row always add up to its column 0.
                Select Case sReason
                    Case "Resigned"
                        Yearly_MemberChanges(r2, 1) += 1
                    Case "Revoked"
                        Yearly_MemberChanges(r2, 2) += 1
                    Case "Moved"
                        Yearly_MemberChanges(r2, 3) += 1
                    Case "Deceased"
                        Yearly_MemberChanges(r2, 4) += 1
                    Case "Other"
                        Yearly_MemberChanges(r2, 5) += 1
                    Case Else
                        Yearly_MemberChanges(r2, 6) += 1      'count of members whose reason for ending is unknown

                End Select
            End With

NextMemberRec:
            StatusBarManager.Advance()
        Next indiv
        '------------------------------------------------------------------------------

        '==============================================================================
        'Create the table with column headings
        '==============================================================================
        Dim TABLE_COLS As Integer = 13
        arrStats = New ArrayList
        arrStats.Add(New String() {"MEMBERSHIP CHANGES BY YEAR JOINED"})
        arrStats.Add(New String() {"", "Year", "Total", "Still", "Membership ended within ... year(s)"})
        arrStats.Add(New String() {"", "Joined", "Joined", "Active", "1", "2", "3", "4", "5", "6 to 10", "11 to 15", "16 to 25", "Over 25", "Dec'd"})
        '
        arrData = New ArrayList
        iYearsTotal = 0
        ' Rows with no counts at all are skipped, so only years with activity appear, and row 0 is
        ' never shown.
        For r = 1 To UBound(TotalMemberships)
            n = 0
            For c = 0 To UBound(TotalMemberships, 2)
                n += TotalMemberships(r, c)
            Next
            iYearsTotal += n
            If n > 0 Then
                ' ReDim allocates a fresh array for each row, so rows already added to arrData are
                ' not overwritten. Index 0 stays empty to line up with the blank first heading
                ' cell.
                ReDim lineParts(TABLE_COLS)
                ' Row 100 is labelled earlier; any other row r shows the year NOW_YR - r + 1.
                lineParts(1) = IIf(r < UBound(TotalMemberships), (NOW_YR - r + 1), "earlier")
                lineParts(2) = n
                For c = 0 To UBound(TotalMemberships, 2)
                    ' Grid columns 0 to 9 fill cells 3 to 12 with a format that prints zero as a
                    ' dash and negatives in parentheses. The deaths column fills cell 13 and shows
                    ' n/a only when its count is zero and the current year is 2007 or earlier.
                    lineParts(c + 3) = IIf(c < UBound(TotalMemberships, 2), Format(TotalMemberships(r, c), "0;(0);""-"""), IIf(NOW_YR > 2007 Or TotalMemberships(r, c) > 0, Formatted.AsNumberDz(TotalMemberships(r, c)), "n/a"))
                Next
                'INCLUDE ALL STATS FROM THE FIRST YEAR ON FILE (despite incomplete year of membership history)
                arrData.Add(lineParts)
            End If
        Next
        'LINE 4 ================================================================
        'TOTALS
        ReDim lineTotals1(TABLE_COLS)
        lineTotals1(1) = "Totals"
        lineTotals1(2) = iYearsTotal
        ' Each column total sums rows 1 to 100, so counts in row 0 are left out, matching the rows
        ' shown above.
        For i = 0 To UBound(TotalMemberships, 2)
            n = 0
            'NOTE in next line, that row 0 (zero) is excluded in summing
            For r = 1 To UBound(TotalMemberships)
                n += TotalMemberships(r, i)
            Next
            lineTotals1(i + 3) = n
        Next
        '----------------------------------------------------------------------------------------------------------------------------------------

        '----------------------------------------------------------------------------------------------------------------------------------------
        'Provide report notes
        '
        '----------------------------------------------------------------------------------------------------------------------------------------
        Dim Notes(2) As String
        Notes(0) = "Notes:"
        ' The same three notes close both tables in the CSV and repeat on every page of both PDF
        ' tables.
        Notes(1) = "No information is available about memberships which ended prior to " & START & "."
        Notes(2) = "n/a = data not available"

        '=================================================================================================================================
        'CREATE THE TABLE
        '=================================================================================================================================
        Dim TABLE_COLS2 As Integer = 8
        arrStatistics = New ArrayList
        arrStatistics.Add(New String() {"MEMBERSHIP CHANGES BY YEAR ENDED"})
        arrStatistics.Add(New String() {"", "Year", "Total", "Reason for ending membership"})
        'LINE 2 ================================================================
        arrStatistics.Add(New String() {"", "Ended", "Ended", "Resigned", "Revoked", "Moved", "Deceased", "Other", "Unknown"})
        '
        arrData2 = New ArrayList
        iYearsTotal = 0
        For r = 1 To UBound(Yearly_MemberChanges)
            ' Rows grow with years ago, so once r passes the row for START the loop stops; for
            ' example, that limit is row 20 when NOW_YR is 2024. Memberships that ended before
            ' START still count in the first table but not here.
            If r > NOW_YR - START + 1 Then Exit For
            If Yearly_MemberChanges(r, 0) > 0 Then
                iYearsTotal += Yearly_MemberChanges(r, 0)
                ReDim lineParts(TABLE_COLS2)
                lineParts(1) = IIf(r < UBound(Yearly_MemberChanges), (NOW_YR - r + 1), "earlier")
                lineParts(2) = Yearly_MemberChanges(r, 0)
                For c = 1 To UBound(Yearly_MemberChanges, 2)
                    ' Reason counts fill cells 3 to 8. A zero shows n/a only when the current year
                    ' is before 2008.
                    lineParts(c + 2) = IIf(NOW_YR >= 2008 Or Yearly_MemberChanges(r, c) > 0, Formatted.AsNumberDz(Yearly_MemberChanges(r, c)), "n/a")
                Next
                arrData2.Add(lineParts)
            End If
        Next
        'LINE 4 ================================================================
        'TOTALS
        ReDim lineTotals2(TABLE_COLS2)
        lineTotals2(1) = "Totals"
        lineTotals2(2) = iYearsTotal
        ' These column sums run over the same rows as Total Ended, with the START limit applied
        ' above.
        For c = 1 To UBound(Yearly_MemberChanges, 2)
            n = 0
            For r = 1 To min(UBound(Yearly_MemberChanges), NOW_YR - START + 1)
                n += Yearly_MemberChanges(r, c)
            Next
            lineTotals2(c + 2) = n
        Next
        '----------------------------------------------------------------------------------------------------------------------------------------


        '=================================================================================================================================
        Select Case OutputFileType
            '-----------------------------------------
            Case FileTypes.csv
                '=================================================================================================================================
                'MUST ADD THE STATISTICS HEADINGS TO THE BEGINNING OF THE TABLE
                For i = 0 To arrStats.Count - 1
                    ' Inserting at index i keeps the three heading rows in their original order,
                    ' ahead of the data rows.
                    arrData.Insert(i, arrStats(i))
                Next
                'Add Totals to table
                arrData.Add(lineTotals1)
                '
                'Add NOTES to table
                For i = 0 To UBound(Notes)
                    arrData.Add(New String() {Notes(i)})
                Next
                ' A fresh array with a single space in cell 1 gives a separator row between the
                ' two tables.
                ReDim lineParts(TABLE_COLS)
                lineParts(1) = " "
                arrData.Add(lineParts)
                '
                For i = 0 To arrStatistics.Count - 1
                    arrData.Add(arrStatistics(i))
                Next
                For i = 0 To arrData2.Count - 1
                    arrData.Add(arrData2(i))
                Next
                'Add Totals to table
                arrData.Add(lineTotals2)
                'Add NOTES to table
                For i = 0 To UBound(Notes)
                    arrData.Add(New String() {Notes(i)})
                Next
                ' Both tables, each with its totals and notes, go into the one CSV file.
                WriteToCSV(ReportFilename, DocName, arrData)

                '-----------------------------------------
            Case FileTypes.pdf
                '-----------------------------------------
                Dim pdf As objPdfDocument = CreatePdfReportDoc("", "", False)
                If pdf IsNot Nothing Then
                    With pdf
                        '-----------------------------------------
                        'Create table layout specifications
                        Dim t As New objPDFtable(TABLE_COLS)
                        With t
                            .WidthPercentage = 100
                            '
                            .AddRow(arrStats(0))                       'ADD HEADINGS ROW
                            .DefaultCell.HorizontalAlignment = Element.ALIGN_CENTER
                            ' Cells 1 to 3 of the second heading line give Year, Total and Still,
                            ' and cell 0 is not added. The spanning cell then covers the remaining
                            ' 10 of the 13 columns.
                            For i = 1 To 3
                                .AddRowCell(arrStats(1)(i), FontSize10.BOLD)
                            Next
                            ' The bottom border underlines only the spanning heading. It is reset
                            ' to NONE right after, so later cells get no border.
                            .DefaultCell.Border = CellBorder.BOTTOM
                            .AddRowCell(arrStats(1)(4), FontSize10.BOLD, TABLE_COLS - 3)  'span cells
                            .DefaultCell.Border = CellBorder.NONE
                            '
                            '
                            .AddRow(arrStats(2), FontSize10.BOLD)                     'ADD HEADING LINE
                            .DefaultCell.HorizontalAlignment = Element.ALIGN_LEFT
                            For Each lineOfText As String In Notes : .AddSpanRow(lineOfText, FontSize10.ITALIC) : Next
                            ' Six header rows: the title, two heading lines and the three notes.
                            ' The notes are added right after the headings so that they count
                            ' among these rows.
                            .HeaderRows = (arrStats.Count + Notes.Length)


                            ' The notes are the last three of the header rows, which is why
                            ' FooterRows is set to their count.
                            .FooterRows = Notes.Length  'just the repeating notes
                            .DefaultCell.HorizontalAlignment = Element.ALIGN_CENTER
                            '
                            'Loop to ADD DATA
                            For Each line() As String In arrData
                                .AddRow(line)
                            Next
                            ' A top border sets the totals row apart from the data above it.
                            .DefaultCell.Border = CellBorder.TOP
                            .AddRow(lineTotals1, FontSize10.BOLD)
                            '
                            .TableEvent = New PDFTableAlternatingBackground
                        End With

                        'Add table to PDF doc
                        '===========================================
                        .Add(t)
                        '===========================================
                        .AddPageBreak()
                        '-----------------------------------------
                        'Create table layout specifications
                        t = New objPDFtable(TABLE_COLS2)
                        With t
                            .WidthPercentage = 100
                            '
                            .AddRow(arrStatistics(0))                       'ADD HEADINGS ROW
                            .DefaultCell.HorizontalAlignment = Element.ALIGN_CENTER
                            ' Year and Total take two cells, and the reason heading spans the
                            ' remaining 6 of the 8 columns.
                            For i = 1 To 2
                                .AddRowCell(arrStatistics(1)(i), FontSize10.BOLD)
                            Next
                            .DefaultCell.Border = CellBorder.BOTTOM
                            .AddRowCell(arrStatistics(1)(3), FontSize10.BOLD, TABLE_COLS2 - 2)  'span cells
                            .DefaultCell.Border = CellBorder.NONE
                            '
                            '
                            .AddRow(arrStatistics(2), FontSize10.BOLD)                     'ADD HEADING LINE
                            .DefaultCell.HorizontalAlignment = Element.ALIGN_LEFT
                            For Each lineOfText As String In Notes : .AddSpanRow(lineOfText, FontSize10.ITALIC) : Next
                            ' arrStats and arrStatistics both hold three heading rows, so the
                            ' header count of 6 also fits this table.
                            .HeaderRows = (arrStats.Count + Notes.Length)


                            .FooterRows = Notes.Length  'just the repeating notes
                            .DefaultCell.HorizontalAlignment = Element.ALIGN_CENTER
                            '
                            'Loop to ADD DATA
                            For Each line() As String In arrData2
                                .AddRow(line)
                            Next
                            .DefaultCell.Border = CellBorder.TOP
                            .AddRow(lineTotals2, FontSize10.BOLD)
                            '
                            .TableEvent = New PDFTableAlternatingBackground
                        End With

                        'Add table to PDF doc
                        '===========================================
                        .Add(t)
                        '===========================================
                        .Close()
                    End With
                    ' The viewer opens only when the PDF document was created; when
                    ' CreatePdfReportDoc returns Nothing, no output is shown.
                    Call PDFViewer.Show(DocName, ReportFilename, True)
                Else
                    '(Do nothing.  Method will have created an error message if needed.)
                End If

        End Select

        ' The lists and grids are released once output is done. In CSV mode, arrData by now also
        ' holds the second table's rows.
        arrData.Clear()
        arrData2.Clear()

        Erase TotalMemberships
        Erase Yearly_MemberChanges
    End Sub
#End Region
End Class
