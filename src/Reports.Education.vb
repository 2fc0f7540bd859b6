' Builds two class reports from the household data in Databases.Households, and writes each as PDF
' or CSV depending on OutputFileType. RE_StatisticsReport first checks every congregant and
' primary child against every class. It fills per-class count arrays indexed by each class's
' 1-based position, then turns them into enrollment rows grouped by category and into attendance
' rows. RE_EnrollmentReport makes a single pass over active classes, counting teachers and current
' students, with students split by member or non-member household, and adds a grand total row.
' Both first build lists of string arrays, then either feed them to an objPDFtable or join them
' into one list for WriteToCSV. Option Compare Text makes string equality tests here, such as the
' category ID match, case-insensitive.
Option Compare Text

Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports Collection = Microsoft.VisualBasic.Collection

Partial Public Class Reports

#Region " Reports "

   ' ************
   ' * Teacher Enrollment
   ' ************
   Private Shared Function RE_StatisticsReport() As Boolean
      ' Returns False with no output when there are no classes. Otherwise it counts students and
      ' teachers, current and historical, plus per-slot attendance for each class, renders both
      ' tables and returns True.
      With Databases.Households
         If .Classes.Count = 0 Then Return False
         ' Each array has upper bound Classes.Count, so indices 1 to Count line up with clsnbr and
         ' Classes.Item positions, and index 0 is never used.
         Dim currStu(.Classes.Count) As Integer
         Dim histStu(.Classes.Count) As Integer
         Dim currTchr(.Classes.Count) As Integer
         Dim histTchr(.Classes.Count) As Integer
         ' The second dimension holds 52 schedule slots (0 to 51). Each cell counts students
         ' marked in that slot of a class whose schedule also includes it.
         Dim currAttn(.Classes.Count, 51) As Integer
         StatusBarManager.Maximum = .Classes.Count
         ' clsnbr must advance in step with the For Each over .Classes so each class's counts land
         ' at its own position, because later loops reread classes by that same position.
         Dim clsnbr As Integer = 1

         For Each objClass As objREClass In .Classes
            ' Classes with no schedule still get student and teacher counts, but they add nothing
            ' to currAttn.
            Dim hasSchedule As Boolean = Not objClass.Schedule.IsNone
            ' Identify attendance patterns for each class
            For Each objHousehold As objHousehold In .Records
               For Each objPerson As objIndividual In objHousehold.Congregants
                  ' Each membership is tallied on its own, so one person can count as teacher and
                  ' student of a class, and in both the current and history lists.
                  If .TeacherClasses(objPerson).Contains(objClass.ID) Then
                     currTchr(clsnbr) += 1
                  End If
                  If .TeacherHistory(objPerson).Contains(objClass.ID) Then
                     histTchr(clsnbr) += 1
                  End If

                  If .StudentClasses(objPerson).Contains(objClass.ID) Then
                     currStu(clsnbr) += 1
                     If hasSchedule Then   ' Accumulate attendance info (if applicable) for students currently active in the given class
                        Dim objAsmt As objAssignment = .StudentClasses(objPerson)(objClass.ID)   ' Get the current attendance pattern
                        For ndx As Integer = 0 To 51
                           ' A slot counts only when both the class schedule and the student's
                           ' assignment mark it, so assignment marks outside the schedule are
                           ' ignored.
                           If objClass.Schedule(ndx) AndAlso objAsmt(ndx) Then
                              currAttn(clsnbr, ndx) += 1
                           End If
                        Next ndx
                        objAsmt = Nothing
                     End If
                  End If

                  ' Historical students add into the same currAttn cells as current ones, so the
                  ' attendance figures combine both groups.
                  If .StudentHistory(objPerson).Contains(objClass.ID) Then
                     histStu(clsnbr) += 1
                     If hasSchedule Then   ' Accumulate attendance info (if applicable) for students currently active in the given class
                        Dim objAsmt As objAssignment = .StudentHistory(objPerson)(objClass.ID)   ' Get the current attendance pattern
                        For I As Integer = 0 To 51
                           If objClass.Schedule(I) AndAlso objAsmt(I) Then currAttn(clsnbr, I) += 1
                        Next
                        objAsmt = Nothing
                     End If
                  End If
               Next objPerson

               ' Primary children are checked only as students, never as teachers.
               For Each objChild As objIndividual In objHousehold.PrimaryChildren
                  If .StudentClasses(objChild).Contains(objClass.ID) Then
                     currStu(clsnbr) += 1
                     If hasSchedule Then   ' Accumulate attendance info (if applicable) for students currently active in the given class
                        Dim objAsmt As objAssignment = .StudentClasses(objChild)(objClass.ID)   ' Get the current attendance pattern
                        For ndx As Integer = 0 To 51
                           If objClass.Schedule(ndx) AndAlso objAsmt(ndx) Then
                              currAttn(clsnbr, ndx) += 1
                           End If
                        Next ndx
                        objAsmt = Nothing
                     End If
                  End If

                  If .StudentHistory(objChild).Contains(objClass.ID) Then
                     histStu(clsnbr) += 1
                     If hasSchedule Then   ' Accumulate attendance info (if applicable) for students currently active in the given class
                        Dim objAsmt As objAssignment = .StudentHistory(objChild)(objClass.ID)   ' Get the current attendance pattern
                        For ndx As Integer = 0 To 51
                           If objClass.Schedule(ndx) AndAlso objAsmt(ndx) Then currAttn(clsnbr, ndx) += 1
                        Next ndx
                        objAsmt = Nothing
                     End If
                  End If
               Next objChild
            Next objHousehold

            StatusBarManager.Advance()
            clsnbr += 1
         Next objClass

         ' HeadingCols + 1 gives the column count passed to objPDFtable and used to size the
         ' attendance and spacer rows.
         Const HeadingCols As Integer = 5
         #Region " Enumerate Classes "
         Dim enrollmentColsCount As Integer = HeadingCols + 1
         Dim enrollmentHeadings As New ArrayList
            enrollmentHeadings.Add(New String() {"ENROLLMENT"})
            enrollmentHeadings.Add(New String() {"", "Class", "Dates", "Current Students", "Current Teachers", "Overall Students", "Overall Teachers"})
         ' ClassCategories is a VB Collection, so its items are addressed from 1 to Count.
         Dim lstCategories As Collection = Databases.Households.ClassCategories()
         ' An upper bound of Count + 1 gives Count + 2 groups: 0 for no category, 1 to Count for
         ' each category in collection order, and the last for inactive classes. For example, 3
         ' categories give groups 0 to 4.
         Dim enrollmentRows(lstCategories.Count + 1) As ArrayList ' a sub-array for each category
         Dim enrollmentCategoryTotals As New ArrayList
         ' hasInactive turns True only on the final pass of the category loop. That switches the
         ' filter from active classes in a category to inactive classes of any category.
         Dim hasInactive As Boolean = False

            For catidx As Integer = 0 To lstCategories.Count + 1
               enrollmentRows(catidx) = New ArrayList
               Dim catID As String = ""
               ' Each group opens with a one-cell row holding its display name. The class rows
               ' that follow start with an empty indent cell.
               If catidx = 0 Then
                  catID = ""
                  enrollmentRows(catidx).Add(New String() {"(no category)"})    ' set category name...
               ElseIf catidx > lstCategories.Count Then
                  hasInactive = True
                  enrollmentRows(catidx).Add(New String() {"(inactive)"})    ' set category name...
               Else
                  ' Active classes are matched against the category's ID, while its ToString
                  ' supplies the group heading text.
                  catID = DirectCast(lstCategories.Item(catidx), objClassCategory).ID
                  enrollmentRows(catidx).Add(New String() {lstCategories.Item(catidx).ToString})   ' set category name...
               End If

               Dim catStudentCount As Integer = 0
               Dim catCombinedStudents As Integer = 0
               Dim catTeacherCount As Integer = 0
               Dim catCombinedTeachers As Integer = 0

               ' clsnbr is reused as a 1-based index so Classes.Item(clsnbr) pairs with the count
               ' arrays filled above.
               For clsnbr = 1 To Databases.Households.Classes.Count
                  Dim objClass As objREClass = DirectCast(Databases.Households.Classes.Item(clsnbr), objREClass)   ' objREClass for active classes only here...
                  ' An inactive class appears only in the inactive group, whatever its category.
                  ' An active class appears only in the group whose catID equals its CategoryID,
                  ' so an active class matching no group's ID is left out.
                  If (hasInactive AndAlso objClass.IsActive = False) Or (Not hasInactive AndAlso objClass.IsActive AndAlso (objClass.CategoryID = catID)) Then   ' selected class is either inactive (if also selecting those), or an active, matching category
                     ' The overall columns add history to current, so 4 current and 6 former
                     ' students show 4 and 10.
                     enrollmentRows(catidx).Add(New String() {"", objClass.Name, objClass.Schedule.ShortDisplay, AsNumberDz(currStu(clsnbr)), AsNumberDz(currTchr(clsnbr)), AsNumberDz(currStu(clsnbr) + histStu(clsnbr)), AsNumberDz(currTchr(clsnbr) + histTchr(clsnbr))})
                     catStudentCount += currStu(clsnbr)
                     catTeacherCount += currTchr(clsnbr)
                     catCombinedStudents += (currStu(clsnbr) + histStu(clsnbr))
                     catCombinedTeachers += (currTchr(clsnbr) + histTchr(clsnbr))
                  End If

                  objClass = Nothing
               Next

               ' Exactly one totals row is added per group, so enrollmentCategoryTotals(n) is the
               ' subtotal for enrollmentRows(n). Both output paths rely on that index pairing.
               enrollmentCategoryTotals.Add(New String() {"", "", "", AsNumberDz(catStudentCount), AsNumberDz(catTeacherCount), AsNumberDz(catCombinedStudents), AsNumberDz(catCombinedTeachers)})
            Next
         #End Region

         #Region " Enumerate Classes Attendance "
         Dim attendanceColsCount As Integer = HeadingCols + 1
         Dim attendanceHeadings As New ArrayList
            attendanceHeadings.Add(New String() {"STUDENT ATTENDANCE"})
            attendanceHeadings.Add(New String() {"", "Class", "Dates", "High", "Low", "Sessions", "Average"})
         Dim attendanceRows As New ArrayList
            ' This reset is required because the enrollment loop left hasInactive True. Without
            ' it, every pass below would select only inactive classes.
            hasInactive = False

            ' Uses the same grouping as the enrollment section, but all groups go into one flat
            ' list with no subtotals, and name rows mark where each group starts.
            For nbr As Integer = 0 To lstCategories.Count + 1
               Dim catID As String = ""
               If nbr = 0 Then
                  catID = ""
                  attendanceRows.Add(New String() {"(no category)"})    ' set category name...
               ElseIf nbr > lstCategories.Count Then
                  hasInactive = True
                  attendanceRows.Add(New String() {"(inactive)"})    ' set category name...
               Else
                  catID = DirectCast(lstCategories.Item(nbr), objClassCategory).ID
                  attendanceRows.Add(New String() {lstCategories.Item(nbr).ToString})   ' set category name...
               End If

               For clsnbr = 1 To Databases.Households.Classes.Count
                  Dim objClass As objREClass = DirectCast(Databases.Households.Classes.Item(clsnbr), objREClass)   ' objREClass for active classes only here...
                  If (hasInactive AndAlso objClass.IsActive = False) Or (Not hasInactive AndAlso objClass.IsActive AndAlso (objClass.CategoryID = catID)) Then   ' selected class is either inactive (if also selecting those), or an active, matching category
                     Dim attnHigh As Integer = 0
                     Dim attnLow As Integer = 0
                     Dim sessions As Integer = 0
                     Dim totalAttnPresent As Integer = 0

                     ' Accumulate monthly markings for each class (as applicable)...
                     If objClass.Schedule.IsNone = False Then
                        ' Only slots with a nonzero count are treated as sessions, so High, Low
                        ' and Average describe slots where at least one counted student attended.
                        For column As Integer = 0 To UBound(currAttn, 2)
                           If currAttn(clsnbr, column) > 0 Then
                              sessions += 1
                              totalAttnPresent += currAttn(clsnbr, column)
                              If currAttn(clsnbr, column) > attnHigh Then attnHigh = currAttn(clsnbr, column)
                              ' attnLow = 0 means "not yet set", so the first nonzero count seeds
                              ' the minimum. For example, counts 3, 0, 5, 2 give 3 sessions, a
                              ' total of 10, high 5 and low 2.
                              If attnLow = 0 Then attnLow = currAttn(clsnbr, column)
                              If currAttn(clsnbr, column) < attnLow Then attnLow = currAttn(clsnbr, column)
                           End If
                        Next column
                     End If

                     ' An upper bound of attendanceColsCount (6) gives slots 0 to 6. Slot 0 stays
                     ' Nothing and acts as the blank indent column.
                     Dim rowItems(attendanceColsCount) As String
                     rowItems(1) = objClass.Name
                     rowItems(2) = objClass.Schedule.ShortDisplay
                     rowItems(3) = AsNumberDz(attnHigh)
                     rowItems(4) = AsNumberDz(attnLow)
                     ' With no counted sessions, as for an unscheduled class, High and Low stay 0
                     ' and Sessions and Average read n/a.
                     rowItems(5) = IIf(sessions > 0, sessions, "n/a")
                     ' Math.Round defaults to round-half-to-even, so 10 / 3 gives 3 and 5 / 2
                     ' gives 2.
                     rowItems(6) = If(sessions > 0, CStr(Math.Round(totalAttnPresent / sessions)), "n/a")
                     attendanceRows.Add(rowItems)
                  End If

                  objClass = Nothing
               Next
            Next
         #End Region

         ' All rows are built by this point, so only the rendering differs by output type. Any
         ' other output type writes nothing.
         Select Case OutputFileType
            Case FileTypes.PDF
               Dim doc As objPdfDocument = CreatePdfReportDoc("", "", False)
               ' When CreatePdfReportDoc returns Nothing, nothing is written or shown, yet the
               ' function still returns True.
               If doc IsNot Nothing Then
                  With doc
                     ' Enumerate Classes
                     Dim tbl As New objPDFtable(enrollmentColsCount)
                     With tbl
                        .WidthPercentage = 100
                        .SetWidths(New Single() {3, 2, 1, 1, 1, 1})

                        ' The title row is added before the alignment and border defaults change,
                        ' so only the column heading row gets the centred, bottom-bordered bold
                        ' style.
                        .AddRow(enrollmentHeadings.Item(0))     ' note that we are manually sending the header and DataGrid contents
                        .DefaultCell.HorizontalAlignment = Element.ALIGN_CENTER
                        .DefaultCell.Border = CellBorder.BOTTOM
                        .AddRow(enrollmentHeadings.Item(1), FontSize10.BOLD)     ' note that we are manually sending the header and DataGrid contents
                        .DefaultCell.Border = CellBorder.NONE
                        ' HeaderRows covers both heading rows, the title and the column names.
                        .HeaderRows = enrollmentHeadings.Count
                        Dim rowStyles As objPDFtableCell() = .FormatCells(enrollmentColsCount, 1, 5, CellBorder.NONE)
                        ' Left-aligns the class name column in the per-row style array, while the
                        ' other columns keep the styles FormatCells set.
                        rowStyles(1).HorizontalAlignment = Element.ALIGN_LEFT

                        ' Walks the groups in the order they were built, and follows each group's
                        ' rows with its matching subtotal in bold under a top border.
                        For nbr As Integer = 0 To enrollmentRows.Length - 1
                           For Each enrollmentRow() As String In enrollmentRows(nbr)
                              .AddRow(enrollmentRow, rowStyles)    ' note that we are manually sending the header and DataGrid contents
                           Next
                           .DefaultCell.Border = CellBorder.TOP
                           .AddRow(CType(enrollmentCategoryTotals(nbr), String()), FontSize10.BOLD)
                        Next
                     End With
                     .Add(tbl)

                     ' Puts enrollment and attendance on separate pages.
                     .AddPageBreak()

                     ' Attendance
                     tbl = New objPDFtable(attendanceColsCount)
                     With tbl
                        .SpacingBefore = 12
                        .WidthPercentage = 100
                        .SetWidths(New Single() {3, 2, 1, 1, 1, 1})

                        .AddRow(attendanceHeadings.Item(0))     ' note that we are manually sending the header and DataGrid contents
                        .DefaultCell.HorizontalAlignment = Element.ALIGN_CENTER
                        .DefaultCell.Border = CellBorder.BOTTOM
                        .AddRow(attendanceHeadings.Item(1), FontSize10.BOLD)     ' note that we are manually sending the header and DataGrid contents
                        .DefaultCell.Border = CellBorder.NONE
                        .HeaderRows = attendanceHeadings.Count
                        Dim rowStyles As objPDFtableCell() = .FormatCells(attendanceColsCount, 1, 5, CellBorder.NONE)
                        rowStyles(1).HorizontalAlignment = Element.ALIGN_LEFT

                        ' The group name rows in this flat list get the same styles as the class
                        ' rows.
                        For Each attendanceRow() As String In attendanceRows
                           .AddRow(attendanceRow, rowStyles)    ' note that we are manually sending the header and DataGrid contents
                        Next
                     End With
                     .Add(tbl)

                     .Close()
                     tbl = Nothing
                  End With
                  PDFViewer.Show(DocName, ReportFilename, True)
               End If
            ' CSV output merges everything into enrollmentRows(0), which is cleared afterwards,
            ' and writes it in a single call.
            Case FileTypes.CSV
               ' Inserting at positions 0 and 1 places both heading rows, in order, ahead of the
               ' no-category name row.
               For rownbr As Integer = 0 To enrollmentHeadings.Count - 1
                  enrollmentRows(0).Insert(rownbr, enrollmentHeadings.Item(rownbr))
               Next
               ' Group 0's subtotal is appended here because the loop below starts at group 1 and
               ' appends each later group's rows, then its own subtotal.
               enrollmentRows(0).Add(enrollmentCategoryTotals.Item(0))
               For nbr As Integer = 1 To enrollmentRows.Length - 1
                  For Each cells In enrollmentRows(nbr)
                     enrollmentRows(0).Add(cells)
                  Next
                  enrollmentRows(0).Add(enrollmentCategoryTotals.Item(nbr))
               Next
               ' sumRow has seven slots and only a single space in column 1. It separates the
               ' enrollment block from the attendance block in the CSV.
               Dim sumRow(enrollmentColsCount) As String : sumRow(1) = " " : enrollmentRows(0).Add(sumRow)
               For Each attendanceRow As Object In attendanceHeadings
                  enrollmentRows(0).Add(attendanceRow)
               Next
               For Each attendanceRow As Object In attendanceRows
                  enrollmentRows(0).Add(attendanceRow)
               Next
               WriteToCSV(ReportFilename, DocName, enrollmentRows(0))
         End Select

         ' Clears every group list, including the merged CSV list in group 0, then drops the count
         ' array references.
         For nbr As Integer = 0 To enrollmentRows.Length - 1
            enrollmentRows(nbr).Clear()
         Next
         attendanceRows.Clear()

         currStu = Nothing
         currTchr = Nothing
         currAttn = Nothing
      End With
      Return True
   End Function

   ''' <summary>
   ''' For each active class, counts teachers and current students and splits the students by
   ''' household membership. It then adds a grand total row and outputs one table as PDF or CSV,
   ''' returning False with no output when there are no classes.
   ''' </summary>
   Private Shared Function RE_EnrollmentReport() As Boolean

      With Databases.Households
         If .Classes.Count = 0 Then Return False
         StatusBarManager.Maximum = .Classes.Count
         Dim totalStudents As Integer = 0
         Dim totalStudentsMembers As Integer = 0
         Dim totalStudentsNonmembers As Integer = 0
         Dim totalTeachers As Integer = 0

         Const HeadingCols As Integer = 4
         Dim detailColsCount As Integer = HeadingCols + 1
         Dim detailRows As New ArrayList
         Dim detailHeadings As New ArrayList
         Dim totalRows As New ArrayList

         ' There is a single heading row and no title row, so HeaderRows below becomes 1.
         detailHeadings.Add(New String() {"", "Class", "Students", "Students Member-HH", "Students Other-HH", "Teachers"})
         ' Inactive classes are skipped entirely, so they appear in neither the detail rows nor
         ' the totals.
         For Each objClass As objREClass In .Classes
            If objClass.IsActive Then
               Dim studentCount As Integer = 0
               Dim studentsWithMembers As Integer = 0
               Dim studentsWithNonmembers As Integer = 0
               Dim teacherCount As Integer = 0

               ' Only current assignments from TeacherClasses and StudentClasses are counted here;
               ' the history lists are not consulted.
               For Each objHousehold As objHousehold In .Records
                  For Each objPerson As objIndividual In objHousehold.Congregants
                     If .TeacherClasses(objPerson).Contains(objClass.ID) Then
                        teacherCount += 1
                     End If
                     If .StudentClasses(objPerson).Contains(objClass.ID) Then
                        studentCount += 1
                        ' Each student lands in exactly one household bucket, so member plus other
                        ' always equals Students for the class.
                        If objHousehold.IsMemberHousehold Then
                           studentsWithMembers += 1
                        Else
                           studentsWithNonmembers += 1
                        End If
                     End If
                  Next objPerson

                  ' Get children
                  For Each objChild As objIndividual In objHousehold.PrimaryChildren
                     ' Children are counted only as students; the teacher check applies to
                     ' congregants alone.
                     If .StudentClasses(objChild).Contains(objClass.ID) Then
                        studentCount += 1
                        If objHousehold.IsMemberHousehold Then
                           studentsWithMembers += 1
                        Else
                           studentsWithNonmembers += 1
                        End If
                     End If
                  Next
               Next objHousehold
               ' Each row holds a blank indent cell, the class name and four counts.
               detailRows.Add(New String() {"", objClass.Name, AsNumberDz(studentCount), AsNumberDz(studentsWithMembers), AsNumberDz(studentsWithNonmembers), AsNumberDz(teacherCount)})
               totalStudents += studentCount
               totalStudentsMembers += studentsWithMembers
               totalStudentsNonmembers += studentsWithNonmembers
               totalTeachers += teacherCount

               StatusBarManager.Advance()
            End If
         Next objClass

         ' totalRows holds one row built from the running sums over all active classes.
         totalRows.Add(New String() {"", "", AsNumberDz(totalStudents), AsNumberDz(totalStudentsMembers), AsNumberDz(totalStudentsNonmembers), AsNumberDz(totalTeachers)})

         Select Case OutputFileType
            Case FileTypes.PDF
               Dim doc As objPdfDocument = CreatePdfReportDoc("", "", False)
               If doc IsNot Nothing Then
                  With doc
                     Dim tbl As New objPDFtable(detailColsCount)
                     With tbl
                        .WidthPercentage = 100
                        .SetWidths(New Single() {4, 1, 1, 1, 1})

                        .DefaultCell.HorizontalAlignment = Element.ALIGN_CENTER
                        .DefaultCell.Border = CellBorder.BOTTOM
                        ' With no title row, the column heading row is added first, centred and
                        ' with a bottom border.
                        .AddRow(detailHeadings.Item(0), FontSize10.BOLD)     ' note that we are manually sending the header and DataGrid contents
                        .DefaultCell.Border = CellBorder.NONE
                        .HeaderRows = detailHeadings.Count
                        Dim rowStyles As objPDFtableCell() = .FormatCells(detailColsCount, 1, 5, CellBorder.NONE)
                        rowStyles(1).HorizontalAlignment = Element.ALIGN_LEFT

                        For Each detailRow() As String In detailRows
                           .AddRow(detailRow, rowStyles)    ' note that we are manually sending the header and DataGrid contents
                        Next
                        ' The border switches to TOP for the bold totals row that closes the
                        ' table.
                        .DefaultCell.Border = CellBorder.TOP
                        .AddRow(CType(totalRows(0), String()), FontSize10.BOLD)
                     End With
                     .Add(tbl)

                     .AddPageBreak()

                     .Close()
                     tbl = Nothing
                  End With
                  PDFViewer.Show(DocName, ReportFilename, True)
               End If
         Case FileTypes.CSV
            ' The heading goes to the front and the total to the end, so the CSV reads heading,
            ' detail rows, total.
            detailRows.Insert(0, detailHeadings.Item(0))
            detailRows.Add(totalRows(0))
            WriteToCSV(ReportFilename, DocName, detailRows)
         End Select

         detailRows.Clear()
         detailHeadings.Clear()
         totalRows.Clear()
      End With
      ' True is returned whenever at least one class exists, even if no output was produced.
      Return True

   End Function

#End Region

End Class
