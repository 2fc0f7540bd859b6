' Counts every household's congregants and primary children into age, gender and membership-length
' buckets, then renders the counts as a report. Members and non-member congregants are tallied
' separately, and children use their own narrower age bands. The counts are turned into
' string-array rows, in order: a one-cell section heading, then rows holding an empty cell, a
' category label, a bucket label and the count, with a shared spacer row between groups.
' OutputFileType decides whether those rows become a borderless PDF table or a CSV file.
Option Compare Text

Imports iTextSharp.text

Partial Public Class Reports

  Private Shared Sub CongregationDemographicsReport()
    ' Advance is called once per household at the end of the outer loop, so the household count is
    ' the exact number of steps.
    StatusBarManager.Maximum = Databases.Households.Count
    Dim Age_Child_04_Count, Age_Child_05_10_Count, Age_Child_11_14_Count,
      Age_Child_15_18_Count, Age_Child_19oldr_Count, Age_Child_Blank_Count As Integer
    Dim Gender_Child_M_Count, Gender_Child_F_Count, Gender_Child_Blank_Count As Integer
    Dim Age_Mbr_00_18_Count, Age_Mbr_19_25_Count, Age_Mbr_26_35_Count,
      Age_Mbr_36_50_Count, Age_Mbr_51_64_Count, Age_Mbr_65oldr_Count,
      Age_Mbr_Blank_Count As Integer
    Dim Length_Mbr_00_05_Count, Length_Mbr_06_10_Count, Length_Mbr_11_15_Count,
      Length_Mbr_16_25_Count, Length_Mbr_26plus_Count, Gender_Mbr_M_Count,
      Gender_Mbr_F_Count, Gender_Mbr_Blank_Count As Integer
    Dim Age_Other_00_18_Count, Age_Other_19_25_Count, Age_Other_26_35_Count,
      Age_Other_36_50_Count, Age_Other_51_64_Count, Age_Other_65oldr_Count,
      Age_Other_Blank_Count As Integer
    Dim Gender_Other_M_Count, Gender_Other_F_Count, Gender_Other_Blank_Count As Integer

    Dim row_count As Integer
    Dim DemoList As ArrayList
    Dim dataFields() As String
    Dim renderer As objPdfDocument
    Dim tbl As objPDFtable

    For Each HH As objHousehold In Databases.Households.Records
      For Each Cong As objIndividual In HH.Congregants
        With Cong
          If .IsMember Then
            If .IsMale Then                       'Gender information
              Gender_Mbr_M_Count += 1
            ElseIf .IsFemale Then
              Gender_Mbr_F_Count += 1
            Else
              Gender_Mbr_Blank_Count += 1
            End If

            ' Only a missing age counts as "No age specified". A negative age matches no Case
            ' below and is left out of every member age row.
            If .Age IsNot Nothing Then
              Select Case .Age
                Case 0 To 18
                  Age_Mbr_00_18_Count += 1
                Case 19 To 25
                  Age_Mbr_19_25_Count += 1
                Case 26 To 35
                  Age_Mbr_26_35_Count += 1
                Case 36 To 50
                  Age_Mbr_36_50_Count += 1
                Case 51 To 64
                  Age_Mbr_51_64_Count += 1
                Case Is > 64
                  Age_Mbr_65oldr_Count += 1
              End Select
            Else
              Age_Mbr_Blank_Count += 1
            End If

            ' Years are whole years, computed from elapsed days divided by 365.25 and floored by
            ' Int. For example, 2000 days gives 5.47, which becomes 5 and lands in "0 to 5 years".
            ' A missing start date yields -1, and a future date yields a negative value. Neither
            ' matches any branch, so those members appear in no membership row, and no blank row
            ' exists for them.
            Dim membership_time As Double
            membership_time = If(.StartedMembershipDate.HasValue, Int(DateDiff(DateInterval.Day, .StartedMembershipDate.Value, Now) / 365.25), -1)
            ' Because the value is already a whole number, these bands cover every value from 0
            ' upward without gaps.
            If membership_time >= 0 AndAlso membership_time <= 5 Then
              Length_Mbr_00_05_Count += 1
            ElseIf membership_time >= 6 AndAlso membership_time <= 10 Then
              Length_Mbr_06_10_Count += 1
            ElseIf membership_time >= 11 AndAlso membership_time <= 15 Then
              Length_Mbr_11_15_Count += 1
            ElseIf membership_time >= 16 AndAlso membership_time <= 25 Then
              Length_Mbr_16_25_Count += 1
            ElseIf membership_time > 25 Then
              Length_Mbr_26plus_Count += 1
            End If

          Else
            If .IsMale Then   'Gender Information
              Gender_Other_M_Count += 1
            ElseIf .IsFemale Then
              Gender_Other_F_Count += 1
            Else
              Gender_Other_Blank_Count += 1
            End If

            ' Non-members use the same age bands as members, and the same rule applies: a negative
            ' age is counted nowhere.
            If .Age IsNot Nothing Then
              Select Case .Age
                Case 0 To 18
                  Age_Other_00_18_Count += 1
                Case 19 To 25
                  Age_Other_19_25_Count += 1
                Case 26 To 35
                  Age_Other_26_35_Count += 1
                Case 36 To 50
                  Age_Other_36_50_Count += 1
                Case 51 To 64
                  Age_Other_51_64_Count += 1
                Case Is > 64
                  Age_Other_65oldr_Count += 1
              End Select
            Else
              Age_Other_Blank_Count += 1
            End If

          End If
        End With
      Next
      ' Primary children are read from a separate collection on the household, so they are counted
      ' apart from its congregants and never reach the member or other tallies above.
      For Each child As objIndividual In HH.PrimaryChildren
        With child
          If .IsMale Then   'Gender Information
            Gender_Child_M_Count += 1
          ElseIf .IsFemale Then
            Gender_Child_F_Count += 1
          Else
            Gender_Child_Blank_Count += 1
          End If

          ' Child bands stop at 18, and the final band catches anyone older. As with adults, a
          ' negative age is not counted.
          If .Age IsNot Nothing Then
            Select Case .Age
              Case 0 To 4
                Age_Child_04_Count += 1
              Case 5 To 10
                Age_Child_05_10_Count += 1
              Case 11 To 14
                Age_Child_11_14_Count += 1
              Case 15 To 18
                Age_Child_15_18_Count += 1
              Case Is > 18
                Age_Child_19oldr_Count += 1
            End Select
          Else
            Age_Child_Blank_Count += 1
          End If
        End With
      Next
      StatusBarManager.Advance()
    Next

    ' This value does two jobs: it sizes the spacer array and it is passed to the PDF table
    ' constructor and to FormatCells.
    row_count = 3

    DemoList = New ArrayList
    ' ReDim to 3 gives indexes 0 through 3, matching the four cells of a data row. Only index 1 is
    ' set, so the row prints as blank. The same array instance is added after each group as a
    ' spacer.
    ReDim dataFields(row_count)
    dataFields(1) = " "
    DemoList.Add(New String() {"Members"})
    ' The Integer counts are converted to text as they are placed in the String array, so index 3
    ' of each data row holds the count as text.
    DemoList.Add(New String() {"", "Age", "0 to 18 years", Age_Mbr_00_18_Count})
    DemoList.Add(New String() {"", "", "19 to 25 years", Age_Mbr_19_25_Count})
    DemoList.Add(New String() {"", "", "26 to 35 years", Age_Mbr_26_35_Count})
    DemoList.Add(New String() {"", "", "36 to 50 years", Age_Mbr_36_50_Count})
    DemoList.Add(New String() {"", "", "51 to 64 years", Age_Mbr_51_64_Count})
    DemoList.Add(New String() {"", "", "65 years or more", Age_Mbr_65oldr_Count})
    DemoList.Add(New String() {"", "", "No age specified", Age_Mbr_Blank_Count})
    DemoList.Add(dataFields)
    DemoList.Add(New String() {"", "Gender", "Female", Gender_Mbr_F_Count})
    DemoList.Add(New String() {"", "", "Male", Gender_Mbr_M_Count})
    DemoList.Add(New String() {"", "", "No gender specified", Gender_Mbr_Blank_Count})
    DemoList.Add(dataFields)
    DemoList.Add(New String() {"", "Membership", "0 to 5 years", Length_Mbr_00_05_Count})
    DemoList.Add(New String() {"", "", "6 to 10 years", Length_Mbr_06_10_Count})
    DemoList.Add(New String() {"", "", "11 to 15 years", Length_Mbr_11_15_Count})
    DemoList.Add(New String() {"", "", "16 to 25 years", Length_Mbr_16_25_Count})
    DemoList.Add(New String() {"", "", "26 years or more", Length_Mbr_26plus_Count})
    DemoList.Add(dataFields)

    ' A single-element array marks a section heading row, with no category, bucket or count.
    DemoList.Add(New String() {"Other Congregants"})
    DemoList.Add(New String() {"", "Age", "0 to 18 years", Age_Other_00_18_Count})
    DemoList.Add(New String() {"", "", "19 to 25 years", Age_Other_19_25_Count})
    DemoList.Add(New String() {"", "", "26 to 35 years", Age_Other_26_35_Count})
    DemoList.Add(New String() {"", "", "36 to 50 years", Age_Other_36_50_Count})
    DemoList.Add(New String() {"", "", "51 to 64 years", Age_Other_51_64_Count})
    DemoList.Add(New String() {"", "", "65 years or more", Age_Other_65oldr_Count})
    DemoList.Add(New String() {"", "", "No age specified", Age_Other_Blank_Count})
    DemoList.Add(dataFields)
    DemoList.Add(New String() {"", "Gender", "Female", Gender_Other_F_Count})
    DemoList.Add(New String() {"", "", "Male", Gender_Other_M_Count})
    DemoList.Add(New String() {"", "", "No gender specified", Gender_Other_Blank_Count})
    DemoList.Add(dataFields)

    DemoList.Add(New String() {"Children"})
    DemoList.Add(New String() {"", "Age", "0 to 4 years", Age_Child_04_Count})
    DemoList.Add(New String() {"", "", "5 to 10 years", Age_Child_05_10_Count})
    DemoList.Add(New String() {"", "", "11 to 14 years", Age_Child_11_14_Count})
    DemoList.Add(New String() {"", "", "15 to 18 years", Age_Child_15_18_Count})
    DemoList.Add(New String() {"", "", "19 years or more", Age_Child_19oldr_Count})
    DemoList.Add(New String() {"", "", "No age specified", Age_Child_Blank_Count})
    DemoList.Add(dataFields)
    DemoList.Add(New String() {"", "Gender", "Female", Gender_Child_F_Count})
    DemoList.Add(New String() {"", "", "Male", Gender_Child_M_Count})
    DemoList.Add(New String() {"", "", "No gender specified", Gender_Child_Blank_Count})
    ' For any other file type nothing is written, but the row list is still cleared afterward.
    Select Case OutputFileType
      Case FileTypes.PDF
        ' A Nothing result skips rendering and the viewer entirely.
        renderer = CreatePdfReportDoc("", "", False)
        If renderer IsNot Nothing Then
          With renderer
            tbl = New objPDFtable(row_count)
            With tbl
              .WidthPercentage = 50
              ' These are relative widths within the 50 percent of page width set above.
              .SetWidths(New Single() {1.5, 2.5, 1.0})
              .HeaderRows = 0
              ' The cell formats are indexed like the row arrays, so cells(3) formats the count at
              ' index 3 of each row, and the same formats are reused for every row.
              Dim cells As objPDFtableCell() = .FormatCells(row_count, 0, 5, CellBorder.NONE)
              cells(3).HorizontalAlignment = Element.ALIGN_RIGHT
              For Each row As String() In DemoList
                .AddRow(row, cells)
              Next
            End With
            ' The table must be added before Close, since Close finishes the document that the
            ' viewer then opens from ReportFilename.
            .Add(tbl)
            .Close()
            tbl = Nothing
          End With
          PDFViewer.Show(DocName, ReportFilename, True)
        End If
      Case FileTypes.CSV
        ' The CSV receives exactly the same rows, including heading and spacer rows.
        FileSystemInterface.WriteToCSV(ReportFilename, DocName, DemoList)
    End Select
    ' Clearing empties the list. The spacer array and the row arrays are not needed after output.
    DemoList.Clear()

  End Sub

End Class
