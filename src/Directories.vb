Option Compare Text

Imports it = iTextSharp.text

''' <summary>
''' Builds the printed directories. Each constant is the menu caption that picks the directory and
''' the start of its title. Only Households.Records is read, so archived (inactive) households
''' never appear.
''' </summary>
Public Class Directories
    Public Const CONGREGATION As String = "Congregation Households"
    Public Const MEMBERS As String = "Member Households"
    Public Const RE_FAMILIES As String = "RE Families"
    Public Const RE_TEACHERS As String = "RE Teachers"

    ''' <summary>
    ''' Menu handler. The sender's text is read late bound and must match one of the constants,
    ''' ignoring case.
    ''' </summary>
    Public Shared Sub Create(ByVal sender As Object, ByVal e As System.EventArgs)
        Create(sender.text)
    End Sub
    ''' <summary>
    ''' Household directories get one row per household: its name, address and home phone in the
    ''' first cell, then one line per person in the name, phone and email cells, so a person's
    ''' details share a line. The teachers directory gets one row per teacher.
    ''' </summary>
    Private Shared Sub Create(ByVal SelectedDirectory As String)
        Dim DirectoryName As String = SelectedDirectory & " Directory"
        Dim Rows As New ArrayList
        Dim RowHeadings() As String
        Dim ColumnWidths() As Single
        Dim sHead As String = ""

        StatusBarManager.Wait("creating directory")
        StatusBarManager.Maximum = Households.Count
        If SelectedDirectory = RE_TEACHERS Then
            RowHeadings = {"", "Name", "Class", "Address", "Phone", "Email"}
            ColumnWidths = {20, 18, 24, 14, 24}
            For Each HH As objHousehold In Households.Records
                For Each Teacher As objIndividual In HH.Congregants
                    If Households.IsTeacher(Teacher) Then
                        Dim RowData(5) As String
                        With Teacher
                            RowData(1) = .LastNameSuffix & ", " & .TitleFirstName
                            ' The assignments are keyed by class ID, which is also the key of
                            ' Households.Classes.
                            For Each Assignment As objAssignment In Households.TeacherClasses(Teacher)
                                If Households.Classes().Contains(Assignment.ActivityID) Then
                                    RowData(2) &= IIf(RowData(2) <> "", vbLf, "") & Households.Classes()(Assignment.ActivityID).Name
                                End If
                            Next
                            RowData(3) = HH.MailingAddress
                            ' The teacher's own phone goes under the household phone.
                            RowData(4) = HH.PhoneNumber
                            If .PhoneNumber <> "" Then RowData(4) &= IIf(RowData(4) <> "", vbLf, "") & .PhoneNumber
                            RowData(5) = .EmailAddress
                        End With
                        Rows.Add(RowData)
                    End If
                Next
                StatusBarManager.Advance()
            Next
            ' Records are in household order, so teachers are sorted by the "Last, First" name.
            Rows.Sort(New ArrayFieldSortComparer({1}, False))
        Else
            RowHeadings = {"", "Household", "Name", "Phone", "Email"}
            ColumnWidths = {30, 24, 16, 30}
            If SelectedDirectory = RE_FAMILIES Then sHead = "*enrolled"
            For Each HH As objHousehold In Households.Records
                Dim Include As Boolean = True
                Select Case SelectedDirectory
                    Case MEMBERS
                        ' A household with at least one member is listed with all its people, as
                        ' in the Member Households list and labels.
                        Include = HH.IsMemberHousehold
                    Case RE_FAMILIES
                        Include = Households.HasMinorStudents(HH)
                End Select
                If Include Then
                    Dim RowData(4) As String
                    With HH
                        ' MailingAddress puts the street and the city line on separate lines.
                        RowData(1) = .LookupName & vbLf & .MailingAddress
                        If .PhoneNumber <> "" Then RowData(1) &= vbLf & "Home: " & .PhoneNumber
                    End With
                    ' Congregants first, then children. Every person adds one line to each cell,
                    ' blank where a detail is missing, so the lines stay side by side.
                    Dim Separator As String = ""
                    For Each People As Collection In {HH.Congregants, HH.Children}
                        For Each Person As objIndividual In People
                            With Person
                                ' * marks enrolled students, as in the RE Families list.
                                RowData(2) &= Separator & .FullName & IIf(SelectedDirectory = RE_FAMILIES AndAlso Households.IsStudent(Person), "*", "")
                                RowData(3) &= Separator & .PhoneNumber
                                RowData(4) &= Separator & .EmailAddress
                            End With
                            Separator = vbLf
                        Next
                    Next
                    Rows.Add(RowData)
                End If
                StatusBarManager.Advance()
            Next
        End If

        ' An empty directory shows a message and creates no file.
        If Rows.Count > 0 Then
            ' Directories are kept in their own folder, so the file stays after the viewer closes.
            Dim FileName As String = FileSystemInterface.DefaultFilename(Folders.DIRECTORIES, DirectoryName & " " & Format(Now, "MMM-dd-yyyy")) & ".pdf"
            Dim defaultDoc As New objPdfDocument
            If defaultDoc.CreateDocument(FileName, it.PageSize.LETTER, 0.5, 0.5, 0.9, 0.9, 0.5, 0.5, True, True) Then
                defaultDoc.SetHeader(Settings.Congregation.Name, "", DirectoryName & " (" & Rows.Count & " total)", FontSize12.NORMAL)
                defaultDoc.SetFooter(sHead, "", Format(Now, "d-MMMM-yyyy"), FontSize10.NORMAL)
                defaultDoc.ShowPageNumber = PageNumberAlignment.RIGHT

                Dim _table As New objPDFtable(UBound(RowHeadings))
                With _table
                    .WidthPercentage = 100
                    .DefaultCell.Border = CellBorder.BOX
                    .SetWidths(ColumnWidths)
                    .AddRow(RowHeadings, FontSize10.BOLD)
                    .HeaderRows = 1
                    For Each RowData() As String In Rows
                        .AddRow(RowData, FontSize9.NORMAL)
                    Next
                End With
                defaultDoc.Add(_table)
                defaultDoc.Close()
                _table = Nothing
            End If
            defaultDoc = Nothing

            PDFViewer.Show(DirectoryName, FileName, False)
        Else
            MsgBox("No items found", MsgBoxStyle.OkOnly, DirectoryName)
        End If
        StatusBarManager.Clear()
    End Sub
End Class
