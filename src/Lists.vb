' Builds the congregation's named lists and RE reports and writes each one as a PDF table or a CSV
' file. Create takes a list title, shows a FormSelectList dialog for the output type, sort order
' and any affiliation types, groups or classes, then collects rows into an ArrayList of String
' arrays. Each row keeps a control marker at index 0 ("PB" page break, "B" bold, anything else an
' ordinary row) and its data in columns 1 to lastcol. The Show helpers and ShowAttendance build
' those rows from the Shared fields ListName, lastcol, HouseholdID and AttendanceTotals, so Create
' must set those fields before it calls them. CreateTable turns the headings and widths into a PDF
' table, and a new table is started at each page-break row. Option Compare Text makes every string
' comparison here ignore case, including the Select Case matching of titles and the "Error" and
' position checks.
Option Compare Text

Imports it = iTextSharp.text
Imports System.Windows.Forms
Imports ConstantContactBO

''' <summary>
''' All members are Shared. The title constants serve both as the keys Create switches on and as the
''' text printed in the PDF header and used in file names.
''' </summary>
Public Class Lists
    Public Const ALL_HOUSEHOLDS As String = "Congregation Households"
    Public Const PRIMARY_CONGREGANT_HOUSEHOLDS As String = "Primary Congregant Households"
    Public Const MEMBER_HOUSEHOLDS As String = "Member Households"
    Public Const HOUSEHOLDS_BY_TYPE As String = "Households by Affiliation Type"
    Public Const INACTIVE_HOUSEHOLDS As String = "Inactive Households"
    Public Const HOUSEHOLD_NAMES As String = "Household Names with Contact Info"

    Public Const CONGREGANTS_AND_CHILDREN As String = "Congregants and Children"
    Public Const CONGREGANTS As String = "Congregants"
    Public Const MEMBERS As String = "Members"
    Public Const CONGREGANTS_BY_TYPE As String = "Congregants by Affiliation Type"
    Public Const CHILDREN As String = "Children"
    Public Const MINORS_UP_TO_18YO As String = "Minors (age 18 or younger)"
    Public Const LEADERSHIP As String = "Staff and Leadership"
    Public Const FIRST_TIME_VISITORS As String = "First Time Visitors in Past 6 Months"
    Public Const CONGREGANT_SKILLS As String = "Congregant Skills"
    Public Const CONGREGANT_INTERESTS As String = "Congregant Interests"
    Public Const CONGREGANT_GROUPS As String = "Congregant Groups"
    Public Const CONGREGANT_GROUP_LEADERS As String = "Congregant Group Leaders"
    Public Const CONGREGANTS_NOT_IN_GROUP As String = "Congregants Not In Any Group"
    Public Const AFFIRMED As String = "Affiliation Affirmation"
    Public Const AFFIRMED_HOUSEHOLDS As String = "HH Affiliation Affirmation"
    Public Const MEMBERS_HISTORY As String = "Members History"
    Public Const FORMER_MEMBERS As String = "Former Members"

    Public Const CONSTANT_CONTACT_STATUS As String = "Constant Contact Status"
    Public Const CONSTANT_CONTACT_UNMATCHED As String = "Constant Contact Unmatched"
    Public Const CONSTANT_CONTANT_UNSUBSCRIBED_HOUSEHOLDS As String = "Constant Contact Unsubscribed Households"

    Public Const RE_FAMILIES As String = "RE Families"
    Public Const RE_CONTACTS As String = "RE Contacts"
    Public Const RE_MINOR_STUDENTS As String = "RE Children and Youth Students"
    Public Const RE_MINOR_STUDENTS_BY_GRADE As String = "RE Children and Youth Students by Grade"
    Public Const RE_ADULT_STUDENTS As String = "RE Adult Students"
    Public Const RE_CHILDREN_ALERTS_BY_CLASS As String = "RE Children Alerts"
    Public Const RE_STUDENTS_BY_CLASS As String = "RE Students Class Roster"
    Public Const RE_TEACHERS_BY_CLASS As String = "RE Teachers Class Roster"

    Public Const RE_ATTENDANCE_STUDENT As String = "RE Attendance Summary by Student"
    Public Const RE_ATTENDANCE_SUMMARY As String = "RE Attendance Summary by Class"
    Public Const RE_ATTENDANCE_DETAILS As String = "RE Attendance Details by Class"
    Public Const RE_ATTENDANCE_SHEET As String = "RE Attendance Sheets (Blank)"
    Public Const RE_ARCHIVED_ATTENDANCE_DETAILS As String = "Archived RE Attendance Details"

    Public Const CONGREGANT_VOLUNTEERING As String = "Congregant Volunteering"
    Public Const CONGREGANT_VOLUNTEERING_LEADERS As String = "Congregant Volunteering Leaders"

    ''' <summary>
    ''' This is a Shared field rather than a Const because it is computed from Year(Now). It is set
    ''' once, when the class is initialized, so the title keeps that year for as long as the process
    ''' runs.
    ''' </summary>
    Public Shared NEW_MEMBERS_THIS_YEAR As String = "New Members - " & Year(Now)
    ''' <summary>
    ''' Arithmetic binds tighter than &amp;, so Year(Now) - 4 is worked out before the strings are
    ''' joined. In year Y the title reads "New Members - Y-4 to Y", which matches the five entries
    ''' of YearSelected.
    ''' </summary>
    Public Shared NEW_MEMBERS_PAST_FIVE_YEARS As String = "New Members - " & Year(Now) - 4 & " to " & Year(Now)
    Public Const FUNDS As String = "Funds and Accounts"

    ''' <summary>
    ''' The names fill the "Sort by" checklists through Enum.GetNames and are read back with
    ''' Enum.Parse. Each value minus 1 is the item's position in the unpruned list. HOUSEHOLD (1)
    ''' means rows are left unsorted, which keeps them in household-record order.
    ''' </summary>
    Private Enum ListSortOptions
        HOUSEHOLD = 1
        NAME = 2
        CITY = 3
        ZIP = 4
        AFFILIATION = 5
    End Enum
    ''' <summary>
    ''' These are the sort choices for FORMER_MEMBERS and MEMBERS_HISTORY. They are parsed into
    ''' intRadioButtons in the same way as ListSortOptions.
    ''' </summary>
    Private Enum MembersListSortOptions
        NAME = 1
        JOINED = 2
        ENDED = 3
    End Enum

    ''' <summary>
    ''' ListName holds the title being built. ShowIndiv and ShowHousehold branch on it, so it must
    ''' be set before any row helper runs.
    ''' </summary>
    Private Shared ListName As String
    ''' <summary>
    ''' ShowREStudent and ShowREAdult add 1 here for each row they build. Create sets it to 0 before
    ''' the rows are collected.
    ''' </summary>
    Private Shared Count As Integer
    ''' <summary>
    ''' lastcol is the highest data column. Every row helper sizes its array with it, so it must
    ''' match the headings chosen for the current list before the helpers are called.
    ''' </summary>
    Private Shared lastcol As Integer
    ''' <summary>
    ''' HouseholdID is a running household number that ShowIndiv and ShowHousehold write into column
    ''' 1. It is reset and advanced only in the general household and congregant branch.
    ''' </summary>
    Private Shared HouseholdID As Integer
    ''' <summary>
    ''' AttendanceTotals holds per-column attendance counts that ShowAttendance adds to. It is
    ''' allocated with lastcol + 1 slots, emitted as a totals row, zeroed again by ReDim, and
    ''' released after the last class.
    ''' </summary>
    Private Shared AttendanceTotals() As Integer

    ''' <summary>
    ''' This is the event handler. It reads the sender's text through late binding and uses it as
    ''' the list title, so the caption must equal one of the title constants, though case does not
    ''' matter.
    ''' </summary>
    Public Shared Sub Create(ByVal sender As Object, ByVal e As System.EventArgs)
        Create(sender.text)
    End Sub
    ''' <summary>
    ''' Create works in a fixed order. It sets the flags for the title, asks for options (or returns
    ''' on Cancel), fetches any extra data, builds the headings, widths and rows for the chosen
    ''' list, and finally renders a PDF or writes a CSV. If no rows were collected, it shows "No
    ''' items found" instead.
    ''' </summary>
    Private Shared Sub Create(ByVal SelectedList As String)
        Dim FileType As FileTypes
        Dim MembersList As Collection = Nothing
        Dim Person As objIndividual
        Dim ColumnWidths() As Single
        Dim strOutputType As String = "list"
        Dim strOutput As String = "report"
        Dim AcctNumParent As String = strOutputType
        Dim FontSize As Integer
        Dim column As Integer
        Dim sHead As String
        Dim RowHeadings() As String
        Dim HH As objHousehold
        Dim month, row As Integer
        Dim Col2 As Collection
        Dim bCheckCategoryItems As Boolean
        Dim intRadioButtons As Integer
        Dim multimode As MultiSelectModes
        Dim bShowAsList As Boolean, bShowCategoryList As Boolean
        Dim increment As Integer
        Dim arrContacts As ArrayList
        Dim rowBlank() As String
        Dim rowSpacer() As String
        Dim ListItems As Collection
        Dim SelectList As Collection
        Dim bUsePageBreaks As Boolean, bShowRowShading As Boolean
        Dim TableWidth As Single
        Dim ContactList As List(Of Contact) = Nothing
        Dim bShowTotal As Boolean
        Dim bLandscape As Boolean
        Dim rowCount As Integer
        ' These are the defaults that each list branch later changes: 10-point font, full table
        ' width, a single header row, a total in the title, landscape pages, and no page breaks or
        ' shading.
        ListItems = Nothing : SelectList = Nothing : rowBlank = Nothing
        bShowCategoryList = False : bShowAsList = False : Col2 = Nothing
        bUsePageBreaks = False : bShowRowShading = False : intRadioButtons = 0
        multimode = MultiSelectModes.MULTIPLE
        FontSize = 10 : TableWidth = 100 : ColumnWidths = Nothing : RowHeadings = Nothing : increment = 1
        bShowTotal = True : sHead = "" : bLandscape = True
        arrContacts = New ArrayList

        ' ListName is stored in the Shared field so that ShowIndiv and ShowHousehold can read it
        ' later.
        ListName = SelectedList
        ' This first pass only sets flags. bShowAsList and bShowCategoryList prune the sort
        ' options, and AcctNumParent switches the status text and the CSV folder from "list" to
        ' "report".
        Select Case ListName
            ' These titles keep every default. Naming them here makes no difference to the
            ' outcome.
            Case CONGREGANTS_AND_CHILDREN, CONGREGANTS, AFFIRMED
            ' Person lists set bShowAsList, which removes the AFFILIATION sort option below.
            Case MEMBERS, CHILDREN, MINORS_UP_TO_18YO, NEW_MEMBERS_THIS_YEAR
                bShowAsList = True
            ' Household lists set bShowCategoryList, which removes the NAME sort option because
            ' these rows have no single name column.
            Case ALL_HOUSEHOLDS, AFFIRMED_HOUSEHOLDS, PRIMARY_CONGREGANT_HOUSEHOLDS, RE_FAMILIES, INACTIVE_HOUSEHOLDS,
                HOUSEHOLDS_BY_TYPE, CONSTANT_CONTANT_UNSUBSCRIBED_HOUSEHOLDS
                bShowCategoryList = True
            ' MEMBER_HOUSEHOLDS sets both flags, so both AFFILIATION and NAME are removed from its
            ' sort options.
            Case MEMBER_HOUSEHOLDS
                bShowCategoryList = True
                bShowAsList = True
            ' The attendance reports are labelled "report", so their CSV files go to the Reports
            ' folder.
            Case RE_ATTENDANCE_STUDENT
                AcctNumParent = strOutput
                multimode = MultiSelectModes.MULTIPLE
            ' These three reports use the CHECKCATEGORY selection mode for their class picker, and
            ' the archived report below uses ONE.
            Case RE_ATTENDANCE_SUMMARY, RE_ATTENDANCE_DETAILS, RE_ATTENDANCE_SHEET
                AcctNumParent = strOutput
                multimode = MultiSelectModes.CHECKCATEGORY
            Case RE_ARCHIVED_ATTENDANCE_DETAILS
                AcctNumParent = strOutput
                multimode = MultiSelectModes.ONE
        End Select

        'select options before creating
        Select Case ListName
            ' This dialog lists only the household affiliation types. A second checklist offers
            ' the sort order.
            Case HOUSEHOLDS_BY_TYPE
                Using form As New FormSelectList(ListName, "Select household type(s) to include", MultiSelectModes.MULTIPLE, "Sort by")
                    With form
                        With .SelectList
                            For Each AffType As objAffiliationType In Households.AffiliationTypes
                                If AffType.IsHouseholdType Then
                                    .Items.Add(AffType)
                                End If
                            Next
                        End With
                        With .SelectList2
                            .Items.AddRange([Enum].GetNames(GetType(ListSortOptions)))
                            ' AFFILIATION is removed before NAME, so the index of NAME is still
                            ' valid. With all five names present, RemoveAt(4) and then RemoveAt(1)
                            ' leave HOUSEHOLD, CITY and ZIP. In the opposite order, RemoveAt(1)
                            ' would shrink the list to four items, and RemoveAt(4) would then be
                            ' out of range.
                            If bShowAsList Then .Items.RemoveAt(ListSortOptions.AFFILIATION - 1)
                            If bShowCategoryList Then .Items.RemoveAt(ListSortOptions.NAME - 1)
                            ' The first remaining option is checked as the default, so
                            ' CheckedItems(0) below finds an entry unless the user clears every
                            ' box.
                            .SetItemChecked(0, True)
                        End With
                        ' OK produces a PDF, Yes produces a CSV, and Cancel abandons the list. Any
                        ' other result leaves FileType at its default value.
                        Select Case .ShowDialog
                            Case DialogResult.OK
                                FileType = FileTypes.PDF
                            Case DialogResult.Cancel
                                Exit Sub
                            Case DialogResult.Yes
                                FileType = FileTypes.CSV
                        End Select
                        ' The checked option's name is parsed back to its ListSortOptions value,
                        ' which drives the sort at the end of the general branch.
                        intRadioButtons = CInt([Enum].Parse(GetType(ListSortOptions), .SelectList2.CheckedItems(0).ToString))
                        bShowRowShading = .RowShading.Checked
                        Col2 = New Collection
                        ' Each chosen type is stored keyed by its ID, so that Col2.Contains can
                        ' later test an affiliation type against the selection by key.
                        For Each selectAffType As objAffiliationType In .SelectList.CheckedItems
                            Col2.Add(selectAffType, selectAffType.ID)
                        Next
                    End With
                End Using
            ' This is the same dialog as for households, but it offers the congregant affiliation
            ' types. AFFIRMED reuses it to choose which congregants appear.
            Case CONGREGANTS_BY_TYPE, AFFIRMED
                Using form As New FormSelectList(ListName, "Select congregant type(s) to include", MultiSelectModes.MULTIPLE, "Sort by")
                    With form
                        With .SelectList
                            For Each AffType As objAffiliationType In Households.AffiliationTypes
                                If AffType.IsCongregantType Then
                                    .Items.Add(AffType)
                                End If
                            Next
                        End With
                        With .SelectList2
                            .Items.AddRange([Enum].GetNames(GetType(ListSortOptions)))
                            If bShowAsList Then .Items.RemoveAt(ListSortOptions.AFFILIATION - 1)
                            If bShowCategoryList Then .Items.RemoveAt(ListSortOptions.NAME - 1)
                            .SetItemChecked(0, True)
                        End With
                        Select Case .ShowDialog
                            Case DialogResult.OK
                                FileType = FileTypes.PDF
                            Case DialogResult.Cancel
                                Exit Sub
                            Case DialogResult.Yes
                                FileType = FileTypes.CSV
                        End Select
                        intRadioButtons = CInt([Enum].Parse(GetType(ListSortOptions), .SelectList2.CheckedItems(0).ToString))
                        bShowRowShading = .RowShading.Checked
                        Col2 = New Collection
                        For Each selectAffType As objAffiliationType In .SelectList.CheckedItems
                            Col2.Add(selectAffType, selectAffType.ID)
                        Next
                    End With
                End Using

            ' These lists need only a sort order. The dialog's first list is the sort list, and
            ' the same pruning rules apply.
            Case CONGREGANTS_AND_CHILDREN, CONGREGANTS, MEMBERS, NEW_MEMBERS_THIS_YEAR, NEW_MEMBERS_PAST_FIVE_YEARS,
                CHILDREN, MINORS_UP_TO_18YO, ALL_HOUSEHOLDS, PRIMARY_CONGREGANT_HOUSEHOLDS, MEMBER_HOUSEHOLDS,
                RE_ADULT_STUDENTS, RE_FAMILIES, RE_CONTACTS, INACTIVE_HOUSEHOLDS, AFFIRMED_HOUSEHOLDS,
                CONSTANT_CONTANT_UNSUBSCRIBED_HOUSEHOLDS

                'Sort by
                Using form As New FormSelectList(ListName, "Sort by", "")
                    With form
                        With .SelectList
                            .Items.AddRange([Enum].GetNames(GetType(ListSortOptions)))
                            If bShowAsList Then .Items.RemoveAt(ListSortOptions.AFFILIATION - 1)
                            If bShowCategoryList Then .Items.RemoveAt(ListSortOptions.NAME - 1)
                            .SetItemChecked(0, True)
                        End With
                        Select Case .ShowDialog
                            Case DialogResult.OK
                                FileType = FileTypes.PDF
                            Case DialogResult.Cancel
                                Exit Sub
                            Case DialogResult.Yes
                                FileType = FileTypes.CSV
                        End Select
                        intRadioButtons = CInt([Enum].Parse(GetType(ListSortOptions), .SelectList.CheckedItems(0).ToString))
                        bShowRowShading = .RowShading.Checked
                    End With
                End Using

            ' The former-member lists sort by NAME, JOINED or ENDED instead of by the household
            ' options.
            Case FORMER_MEMBERS, MEMBERS_HISTORY

                'Sort by
                Using form As New FormSelectList(ListName, "Sort by", "")
                    With form
                        With .SelectList
                            .Items.AddRange([Enum].GetNames(GetType(MembersListSortOptions)))
                            .SetItemChecked(0, True)
                        End With
                        Select Case .ShowDialog
                            Case DialogResult.OK
                                FileType = FileTypes.PDF
                            Case DialogResult.Cancel
                                Exit Sub
                            Case DialogResult.Yes
                                FileType = FileTypes.CSV
                        End Select
                        intRadioButtons = CInt([Enum].Parse(GetType(MembersListSortOptions), .SelectList.CheckedItems(0).ToString))
                        bShowRowShading = .RowShading.Checked
                    End With
                End Using

            Case CONGREGANT_GROUPS, CONGREGANT_GROUP_LEADERS, CONGREGANT_INTERESTS, CONGREGANT_SKILLS,
                CONGREGANT_VOLUNTEERING, CONGREGANT_VOLUNTEERING_LEADERS

                ' ListItems is the full set of groups, interests, skills or volunteering items.
                ' sHead becomes the footer legend, marking the "*" that is added after a leader's
                ' last name.
                Select Case ListName
                    Case CONGREGANT_GROUPS
                        ListItems = Households.Groups
                        sHead = "*Leader"
                    Case CONGREGANT_GROUP_LEADERS
                        ListItems = Households.Groups
                    Case CONGREGANT_INTERESTS
                        ListItems = Households.Interests
                    Case CONGREGANT_SKILLS
                        ListItems = Households.Skills
                    Case CONGREGANT_VOLUNTEERING
                        ListItems = Households.Volunteering
                        sHead = "*Leader"
                    Case CONGREGANT_VOLUNTEERING_LEADERS
                        ListItems = Households.Volunteering
                End Select

                ' When no items are defined there is nothing to choose from, so the status bar is
                ' cleared and Create returns before any dialog opens.
                If ListItems.Count = 0 Then
                    MsgBox("No items found", MsgBoxStyle.OkOnly, ListName)
                    StatusBarManager.Clear()
                    Exit Sub
                End If

                Using form As New FormSelectList(ListName, "Select which to include", MultiSelectModes.MULTIPLE, "")
                    With form
                        Select Case ListName
                            ' Groups and volunteering pass their items through SelectItems and
                            ' show a category filter with "ALL" inserted at position 0. How the
                            ' form fills SelectList from these is up to FormSelectList.
                            Case CONGREGANT_GROUPS, CONGREGANT_GROUP_LEADERS
                                .SelectItems = ListItems
                                With .SelectCategoryList
                                    .Visible = True
                                    With .Items
                                        For Each group As objBaseList In Households.GroupCategories
                                            .Add(group)
                                        Next
                                        .Insert(0, "ALL")
                                    End With
                                End With
                            Case CONGREGANT_VOLUNTEERING, CONGREGANT_VOLUNTEERING_LEADERS
                                .SelectItems = ListItems
                                With .SelectCategoryList
                                    .Visible = True
                                    With .Items
                                        For Each category As objBaseList In Households.VolunteeringCategories
                                            .Add(category)
                                        Next
                                        .Insert(0, "ALL")
                                    End With
                                End With
                            ' Interests and skills are added directly to the checklist.
                            Case Else
                                With .SelectList
                                    For Each Item In ListItems
                                        .Items.Add(Item)
                                    Next
                                End With
                        End Select
                        ' Page breaks are offered and turned on by default, so each chosen item
                        ' starts its own page.
                        With form.UsePageBreaks
                            .Visible = True
                            .Checked = True
                        End With
                        Select Case .ShowDialog
                            Case DialogResult.OK
                                FileType = FileTypes.PDF
                            Case DialogResult.Cancel
                                Exit Sub
                            Case DialogResult.Yes
                                FileType = FileTypes.CSV
                        End Select
                        ' Create walks the checklist by position and keeps the checked items in
                        ' display order. The class and group loops later emit their sections in
                        ' this order.
                        SelectList = New Collection
                        With .SelectList
                            column = 0
                            For Each Item In .Items
                                If .GetItemChecked(column) Then SelectList.Add(Item)
                                column += 1
                            Next
                        End With
                        bUsePageBreaks = .UsePageBreaks.Checked
                        bShowRowShading = .RowShading.Checked
                    End With
                End Using

            ' These reports all pick classes from Households.Classes, with a category filter
            ' headed by "ALL".
            Case RE_STUDENTS_BY_CLASS, RE_TEACHERS_BY_CLASS, RE_CHILDREN_ALERTS_BY_CLASS,
                RE_ATTENDANCE_STUDENT, RE_ATTENDANCE_SHEET, RE_ATTENDANCE_DETAILS, RE_ATTENDANCE_SUMMARY,
                RE_ARCHIVED_ATTENDANCE_DETAILS

                Using form As New FormSelectList(ListName, "Select class(es) to include", multimode, "")
                    With form
                        .SelectItems = Households.Classes()
                        With .SelectCategoryList
                            .Visible = True
                            With .Items
                                .Add("ALL")
                                ' The archived report shows only "ALL", with no class categories,
                                ' and it also sets ShowActive to False.
                                If ListName <> RE_ARCHIVED_ATTENDANCE_DETAILS Then
                                    For Each CatClass As objClassCategory In Households.ClassCategories
                                        .Add(CatClass)
                                    Next
                                End If
                            End With
                        End With

                        ' The attendance sheet and the attendance detail reports start with row
                        ' shading turned on.
                        Select Case ListName
                            Case RE_ATTENDANCE_SHEET, RE_ATTENDANCE_DETAILS
                                .RowShading.Checked = True
                            Case RE_ARCHIVED_ATTENDANCE_DETAILS
                                .RowShading.Checked = True
                                .ShowActive = False
                        End Select
                        ' The summary report is one continuous table, so the page-break option
                        ' stays hidden and unchecked for it.
                        If ListName <> RE_ATTENDANCE_SUMMARY Then
                            With .UsePageBreaks
                                .Visible = True
                                .Checked = True
                            End With
                        End If
                        Select Case .ShowDialog
                            Case DialogResult.OK
                                FileType = FileTypes.PDF
                            Case DialogResult.Cancel
                                Exit Sub
                            Case DialogResult.Yes
                                FileType = FileTypes.CSV
                        End Select
                        SelectList = New Collection
                        With .SelectList
                            column = 0
                            For Each Item In .Items
                                If .GetItemChecked(column) Then SelectList.Add(Item)
                                column += 1
                            Next
                        End With
                        bUsePageBreaks = .UsePageBreaks.Checked
                        bShowRowShading = .RowShading.Checked
                    End With
                End Using

            ' No dialog is shown for this list. It always goes to CSV, and row shading stays off.
            Case HOUSEHOLD_NAMES
                FileType = FileTypes.CSV

            Case Else
                ' Any other title only chooses PDF or CSV and row shading, so intRadioButtons
                ' stays 0 and the general branch does not sort.
                Using form As New FormSelectList(ListName, "", SelectButtons.PDF_CSV_ONLY, "")
                    With form
                        Select Case .ShowDialog
                            Case DialogResult.OK
                                FileType = FileTypes.PDF
                            Case DialogResult.Cancel
                                Exit Sub
                            Case DialogResult.Yes
                                FileType = FileTypes.CSV
                        End Select
                        bShowRowShading = .RowShading.Checked
                    End With
                End Using
        End Select

        StatusBarManager.Retrieving()
        'Get information
        Select Case ListName
            ' Inactive households are read directly from Households.InactiveRecords later, so
            ' nothing is fetched here.
            Case INACTIVE_HOUSEHOLDS
                'Continue (Members set to Nothing)

            Case FORMER_MEMBERS, MEMBERS_HISTORY
                ' MembersList is loaded only for these two titles. The FORMER_MEMBERS and
                ' MEMBERS_HISTORY branches read it.
                MembersList = Households.FormerMembers

            Case CONSTANT_CONTACT_UNMATCHED
                ' The contacts come from the UnmatchedContacts result returned by
                ' DatabaseManager.StartConstantContactSync(True).
                ContactList = DatabaseManager.StartConstantContactSync(True).UnmatchedContacts

            Case FUNDS
                ' don't need to do anything
        End Select

        ' AcctNumParent is either "list" or "report", so the status reads "creating list" or
        ' "creating report".
        StatusBarManager.Wait("creating " & AcctNumParent)
        Count = 0

        'Top Row
        Select Case ListName
            ' Constant Contact entries are shown with a one-letter status, the date created, the
            ' name, the address, the phone and the email.
            Case CONSTANT_CONTACT_UNMATCHED
                lastcol = 10
                ReDim RowHeadings(lastcol)
                RowHeadings(1) = "CC"
                RowHeadings(2) = "Created"
                RowHeadings(3) = "First Name"
                RowHeadings(4) = "Last Name"
                RowHeadings(5) = "Street Address"
                RowHeadings(6) = "City"
                RowHeadings(7) = "St"
                RowHeadings(8) = "Zip"
                RowHeadings(9) = "Phone"
                RowHeadings(10) = "Email"
                ' Index 0 of every width array is a placeholder. CreateTable copies widths from
                ' index 1, so each array has lastcol + 1 entries.
                ColumnWidths = {0, 4, 10, 10, 15, 21, 15, 3.5, 5.56, 12, 23}
                sHead = "CC status: (A)ctive, (D)oNotMail, (R)emoved, (U)nconfirmed/undefined"

                If ContactList IsNot Nothing Then
                    For Each _contact As Contact In ContactList
                        Dim Rowdata(lastcol) As String
                        With _contact
                            ' Only the first letter of the status name is kept, which matches the
                            ' (A)/(D)/(R)/(U) legend set in sHead.
                            Rowdata(1) = Left([Enum].GetName(GetType(ContactStatus), .Status), 1)
                            Rowdata(2) = AsDate(.InsertTime)
                            Rowdata(3) = .FirstName
                            Rowdata(4) = .LastName
                            Rowdata(5) = .AddressLine1
                            Rowdata(6) = .City
                            Rowdata(7) = .StateCode
                            Rowdata(8) = .PostalCode
                            Rowdata(9) = .HomePhone
                            Rowdata(10) = .EmailAddress
                        End With
                        arrContacts.Add(Rowdata)
                    Next
                    ' Once its contents have been copied into arrContacts, the contact list is
                    ' cleared.
                    ContactList.Clear()
                End If
                ' Rows are keyed on the status letter, then the last name, then the first name.
                arrContacts.Sort(New ArrayFieldSortComparer({1, 4, 3}, False))

            ' Each congregant who has an email address is listed with the name of every subscribed
            ' Constant Contact list.
            Case CONSTANT_CONTACT_STATUS
                lastcol = 5
                ReDim RowHeadings(lastcol)
                RowHeadings(1) = "First Name"
                RowHeadings(2) = "Last Name"
                RowHeadings(3) = "Email"
                RowHeadings(4) = "Status"
                RowHeadings(5) = "Email Lists"
                ColumnWidths = {0, 10, 15, 25, 10, 50}
                ' CC_Lists is looked up by list ID, and only IDs it contains contribute a name to
                ' column 5.
                Dim CC_Lists As Collection = ConstantContactInterface.Lists
                StatusBarManager.Maximum = Households.Count
                For Each HH In Households.Records
                    With HH
                        For Each Person In .Congregants
                            With Person
                                ' Congregants with a blank email are skipped entirely, so the row
                                ' count reflects email holders only.
                                If Check.IsNotBlank(.EmailAddress) Then
                                    Dim Rowdata(lastcol) As String
                                    With Person
                                        Rowdata(1) = .TitleFirstName
                                        Rowdata(2) = .LastNameSuffix
                                        Rowdata(3) = .EmailAddress
                                        Rowdata(5) = ""
                                        ' Subscribed lists are fetched only for Active contacts.
                                        ' Their matching names are joined with ", ", and column 5
                                        ' stays "" for every other status.
                                        If .ConstantContactStatus = ContactStatus.Active Then
                                            Dim SubscribedLists As Collection = ConstantContactInterface.GetSubscribedLists(Person)
                                            For Each ListId As String In SubscribedLists
                                                If CC_Lists.Contains(ListId) Then
                                                    If Rowdata(5).Length > 0 Then Rowdata(5) &= ", "
                                                    Rowdata(5) &= CC_Lists(ListId).Name
                                                End If
                                            Next
                                        End If
                                        Rowdata(4) = [Enum].GetName(GetType(ContactStatus), .ConstantContactStatus)
                                    End With
                                    arrContacts.Add(Rowdata)
                                End If
                            End With
                        Next
                    End With
                    StatusBarManager.Advance()
                Next
                ' Rows are keyed on last name, then first name.
                arrContacts.Sort(New ArrayFieldSortComparer({2, 1}, False))

            ' Each selected class gets a block: its name, a "Students" heading and rows, then a
            ' "Teachers" heading and rows. The detail reports also fill the attendance cells and
            ' add totals rows.
            Case RE_ATTENDANCE_SHEET, RE_ATTENDANCE_DETAILS, RE_ARCHIVED_ATTENDANCE_DETAILS
                bCheckCategoryItems = False
                Dim arrDateList() As String = {}

                lastcol = 1
                ' The date columns come from the first selected class's schedule and are used for
                ' every class in the report.
                With SelectList.Item(1).Schedule
                    If Not .IsNone Then
                        arrDateList = .DatesList
                        ' If there are n dates, the name takes column 1 and the dates take columns
                        ' 2 to n + 1. For example, 3 dates give lastcol = 4, and Array.Copy writes
                        ' 3 headings starting at index 2.
                        lastcol = arrDateList.Length + 1
                        ReDim RowHeadings(lastcol)
                        ReDim ColumnWidths(lastcol)
                        Array.Copy(arrDateList, 0, RowHeadings, 2, lastcol - 1)
                        ' "V" in heading slot 0 tells CreateTable to rotate the header row 90
                        ' degrees so the date headings fit the 4-wide columns.
                        RowHeadings(0) = "V"
                        For column = 2 To lastcol
                            ColumnWidths(column) = 4
                        Next

                        ' The detail reports set bCheckCategoryItems, which turns on the
                        ' ShowAttendance cells and the totals rows. AttendanceTotals is allocated
                        ' for them here.
                        Select Case ListName
                            Case RE_ATTENDANCE_DETAILS, RE_ARCHIVED_ATTENDANCE_DETAILS
                                bCheckCategoryItems = True
                                ReDim AttendanceTotals(lastcol)
                        End Select
                    Else
                        ' A class with no schedule produces only the name column, with the heading
                        ' arrays sized to 2.
                        ReDim RowHeadings(lastcol)
                        ReDim ColumnWidths(lastcol)
                    End If
                End With

                ColumnWidths(1) = 25
                bShowTotal = False
                ' With page breaks, two rows are marked as header rows for each new table. These
                ' are the column headings and the class-name row that starts the table.
                increment = IIf(bUsePageBreaks, 2, 1)

                StatusBarManager.Maximum = SelectList.Count()
                For Each REClass As objREClass In SelectList
                    ' A "PB" row is added before every class except the first, so the output loop
                    ' closes the current table and starts a new page.
                    If bUsePageBreaks AndAlso arrContacts.Count > 0 Then
                        'add page break row if bUsePageBreaks and this is not the first page of one class group
                        ReDim rowBlank(lastcol)
                        rowBlank(0) = "PB"
                        arrContacts.Add(rowBlank)
                    End If

                    ' Heading rows are one-element arrays that hold their text at index 0. Their
                    ' index 0 is neither "PB" nor "B", so they go through the ordinary AddRow
                    ' path.
                    arrContacts.Add({REClass.Name})
                    arrContacts.Add({"Students"})

                    'Collect Student info
                    With Households
                        For Each HH In .Records
                            For Each Student As objIndividual In HH.PrimaryChildren
                                ' Only classes in the student's current StudentClasses entry give
                                ' an ordinary row. Alerted primary children get " (ALERT)" after
                                ' their name.
                                If .StudentClasses(Student).Contains(REClass.ID) Then
                                    ReDim rowBlank(lastcol)
                                    If Student.Alert Then
                                        rowBlank(1) = Student.Name & " (ALERT)"
                                    Else
                                        rowBlank(1) = Student.Name
                                    End If
                                    ' ShowAttendance writes "Y" cells into rowBlank in place and
                                    ' adds to AttendanceTotals. Its return value is not used.
                                    If bCheckCategoryItems Then ShowAttendance(rowBlank, REClass, .StudentClasses(Student)(REClass.ID))
                                    arrContacts.Add(rowBlank)
                                End If
                                ' Past enrolments from StudentHistory are listed only in the
                                ' detail reports, marked with "#", and their attendance also
                                ' counts toward the totals.
                                If bCheckCategoryItems AndAlso .StudentHistory(Student).Contains(REClass.ID) Then
                                    ReDim rowBlank(lastcol)
                                    rowBlank(1) = Student.Name & "#"
                                    ShowAttendance(rowBlank, REClass, .StudentHistory(Student)(REClass.ID))
                                    arrContacts.Add(rowBlank)
                                End If
                            Next
                            ' Congregants enrolled as students are listed the same way as
                            ' children, but without the alert tag.
                            For Each Student As objIndividual In HH.Congregants
                                If .StudentClasses(Student).Contains(REClass.ID) Then
                                    ReDim rowBlank(lastcol)
                                    rowBlank(1) = Student.Name
                                    If bCheckCategoryItems Then ShowAttendance(rowBlank, REClass, .StudentClasses(Student)(REClass.ID))
                                    arrContacts.Add(rowBlank)
                                End If
                                If bCheckCategoryItems AndAlso .StudentHistory(Student).Contains(REClass.ID) Then
                                    ReDim rowBlank(lastcol)
                                    rowBlank(1) = Student.Name & "#"
                                    ShowAttendance(rowBlank, REClass, .StudentHistory(Student)(REClass.ID))
                                    arrContacts.Add(rowBlank)
                                End If
                            Next
                        Next
                    End With

                    ' The totals row reads the counts gathered from the student rows. ReDim then
                    ' zeroes AttendanceTotals, so the teacher totals start from 0.
                    If bCheckCategoryItems Then
                        ReDim rowBlank(lastcol)
                        rowBlank(1) = "STUDENT TOTALS"
                        For column = 2 To lastcol
                            rowBlank(column) = AsNumberDz(AttendanceTotals(column))
                        Next
                        arrContacts.Add(rowBlank)
                        ReDim AttendanceTotals(lastcol)
                    End If

                    ' The spacer row has " " in column 1 and separates the students from the
                    ' teachers.
                    ReDim rowSpacer(lastcol)
                    rowSpacer(1) = " "
                    arrContacts.Add(rowSpacer)
                    arrContacts.Add({"Teachers"})

                    'Collect Teacher Info
                    With Households
                        For Each HH In .Records
                            For Each Teacher As objIndividual In HH.Congregants
                                ' Teachers are matched through TeacherClasses and TeacherHistory
                                ' in the same way that students are matched.
                                If .TeacherClasses(Teacher).Contains(REClass.ID) Then
                                    ReDim rowBlank(lastcol)
                                    rowBlank(1) = Teacher.FullName
                                    If bCheckCategoryItems Then ShowAttendance(rowBlank, REClass, .TeacherClasses(Teacher)(REClass.ID))
                                    arrContacts.Add(rowBlank)
                                End If
                                If bCheckCategoryItems AndAlso .TeacherHistory(Teacher).Contains(REClass.ID) Then
                                    ReDim rowBlank(lastcol)
                                    rowBlank(1) = Teacher.FullName & "#"
                                    ShowAttendance(rowBlank, REClass, .TeacherHistory(Teacher)(REClass.ID))
                                    arrContacts.Add(rowBlank)
                                End If
                            Next
                        Next
                    End With

                    If bCheckCategoryItems Then
                        ReDim rowBlank(lastcol)
                        rowBlank(1) = "TEACHER TOTALS"
                        For column = 2 To lastcol
                            rowBlank(column) = AsNumberDz(AttendanceTotals(column))
                        Next
                        arrContacts.Add(rowBlank)
                        ReDim AttendanceTotals(lastcol)
                    End If

                    Select Case ListName
                        ' The blank sheet gets a second page for each class, with the class name,
                        ' an "Other Attendees" heading and ten blank rows. The same spacer array
                        ' is added ten times.
                        Case RE_ATTENDANCE_SHEET
                            ReDim rowBlank(lastcol)
                            rowBlank(0) = "PB"
                            arrContacts.Add(rowBlank)
                            arrContacts.Add({REClass.Name})
                            arrContacts.Add({"Other Attendees"})
                            For row = 1 To 10
                                arrContacts.Add(rowSpacer)
                            Next
                    End Select
                    StatusBarManager.Advance()
                Next

                If bCheckCategoryItems Then
                    ' The totals array is released after the last class. The next report that
                    ' needs it allocates a new one.
                    AttendanceTotals = Nothing 'free memory
                End If
                ' The footer legend explains the "#" suffix used on history rows.
                sHead = "#=No longer enrolled (or teaching)"

            ' For each class this produces a bold total row and then "Member HH" and "Other HH"
            ' rows, one cell per scheduled date, followed by a bold grand-total row.
            Case RE_ATTENDANCE_SUMMARY
                ' As in the detail reports, the date columns come from the first selected class.
                Dim arrDateList() As String = SelectList.Item(1).Schedule.DatesList
                lastcol = arrDateList.Length + 1
                ReDim RowHeadings(lastcol)
                Array.Copy(arrDateList, 0, RowHeadings, 2, lastcol - 1)
                RowHeadings(0) = "V"
                ReDim ColumnWidths(lastcol)
                ColumnWidths(1) = 25
                For column = 2 To lastcol
                    ColumnWidths(column) = 4
                Next
                bShowTotal = False

                ' The dimensions run 0 to Count, 0 to 52 and 0 to 3. Classes are counted from 1,
                ' and the class's n-th included date is stored at index n, the column that
                ' ShowAttendance gives it, so DatesList can have at most 52 entries.
                Dim intAttendanceArray(SelectList.Count, 52, 3) As Integer
                'class, week date, member (0) vs. other (1) vs. teacher (2)
                column = 1
                ' In this branch, column is reused as the 1-based class index into
                ' intAttendanceArray.
                StatusBarManager.Maximum = SelectList.Count()
                For Each REClass As objREClass In SelectList
                    ' DateIndex(w) is the number of included dates up to schedule week w.
                    Dim DateIndex(51) As Integer
                    ' For example, a schedule on weeks 0, 3 and 4 gives DateIndex(0) = 1,
                    ' DateIndex(3) = 2 and DateIndex(4) = 3. Attendance in week 3 is therefore
                    ' counted under date 2, which is printed in column 3.
                    Dim IncludedDates As Integer = 0
                    For month = 0 To 51
                        If REClass.Schedule(month) Then IncludedDates += 1
                        DateIndex(month) = IncludedDates
                    Next
                    With Households
                        For Each Item As objHousehold In .Records
                            ' In this branch intRadioButtons is reused as the group slot: 0 for a
                            ' member household and 1 for any other household. It applies to every
                            ' student in that household.
                            If Item.IsMemberHousehold Then
                                intRadioButtons = 0
                            Else
                                intRadioButtons = 1
                            End If
                            For Each Student As objIndividual In Item.PrimaryChildren
                                ' Both the current enrolment and the history enrolment count
                                ' toward the class's attendance, so a student who has both adds to
                                ' both.
                                If .StudentClasses(Student).Contains(REClass.ID) Then
                                    With .StudentClasses(Student)(REClass.ID)
                                        For month = 0 To 51
                                            If REClass.Schedule(month) Then
                                                If .Item(month) Then
                                                    intAttendanceArray(column, DateIndex(month), intRadioButtons) += 1
                                                End If
                                            End If
                                        Next
                                    End With
                                End If
                                If .StudentHistory(Student).Contains(REClass.ID) Then
                                    With .StudentHistory(Student)(REClass.ID)
                                        For month = 0 To 51
                                            If REClass.Schedule(month) Then
                                                If .Item(month) Then
                                                    intAttendanceArray(column, DateIndex(month), intRadioButtons) += 1
                                                End If
                                            End If
                                        Next
                                    End With
                                End If
                            Next
                            For Each Student As objIndividual In Item.Congregants
                                If .StudentClasses(Student).Contains(REClass.ID) Then
                                    With .StudentClasses(Student)(REClass.ID)
                                        For month = 0 To 51
                                            If REClass.Schedule(month) Then
                                                If .Item(month) Then
                                                    intAttendanceArray(column, DateIndex(month), intRadioButtons) += 1
                                                End If
                                            End If
                                        Next
                                    End With
                                End If
                                If .StudentHistory(Student).Contains(REClass.ID) Then
                                    With .StudentHistory(Student)(REClass.ID)
                                        For month = 0 To 51
                                            If REClass.Schedule(month) Then
                                                If .Item(month) Then
                                                    intAttendanceArray(column, DateIndex(month), intRadioButtons) += 1
                                                End If
                                            End If
                                        Next
                                    End With
                                End If
                            Next
                        Next
                    End With
                    ' A lone " " spacer row separates each class from the one before it. The first
                    ' class has no rows ahead of it, so it gets no spacer.
                    If arrContacts.Count > 1 Then arrContacts.Add({" "})
                    ReDim rowBlank(lastcol)
                    ' The "B" marker makes the output loop print this row in bold. Each cell is
                    ' the sum of the three group slots for that date.
                    rowBlank(0) = "B"
                    rowBlank(1) = REClass.Name
                    For month = 1 To lastcol - 1
                        rowBlank(month + 1) = AsNumberDz(intAttendanceArray(column, month, 0) + intAttendanceArray(column, month, 1) + intAttendanceArray(column, month, 2))
                    Next
                    arrContacts.Add(rowBlank)
                    ' Choose is 1-based, so slots 0 and 1 map to "Member HH" and "Other HH".
                    For intRadioButtons = 0 To 1
                        ReDim rowBlank(lastcol)
                        rowBlank(1) = Choose(intRadioButtons + 1, "Member HH", "Other HH")
                        For month = 1 To lastcol - 1
                            rowBlank(month + 1) = AsNumberDz(intAttendanceArray(column, month, intRadioButtons))
                        Next
                        arrContacts.Add(rowBlank)
                    Next
                    StatusBarManager.Advance()
                    ' Advancing column moves on to the next class's slice of intAttendanceArray.
                    column += 1
                Next
                arrContacts.Add({" "})
                ReDim rowBlank(lastcol)
                rowBlank(0) = "B"
                rowBlank(1) = "TOTALS"
                ' The grand total for each date adds all three slots across every class, reusing
                ' intRadioButtons as the running sum.
                For month = 1 To lastcol - 1
                    intRadioButtons = 0
                    For column = 1 To SelectList.Count
                        intRadioButtons += intAttendanceArray(column, month, 0) + intAttendanceArray(column, month, 1) + intAttendanceArray(column, month, 2)
                    Next
                    rowBlank(month + 1) = AsNumberDz(intRadioButtons)
                Next
                arrContacts.Add(rowBlank)

            ' Both titles list each selected class's students with ShowREStudent. The attendance
            ' version replaces the birth date in column 4 with the number of sessions attended.
            Case RE_STUDENTS_BY_CLASS, RE_ATTENDANCE_STUDENT
                lastcol = 9

                ReDim RowHeadings(lastcol)
                RowHeadings(1) = "First Name"
                RowHeadings(2) = "Last Name"
                RowHeadings(3) = "Gr."
                RowHeadings(4) = "Birth Date"
                RowHeadings(5) = "Parent/Guardian"
                RowHeadings(6) = "Address"
                RowHeadings(7) = "Phone"
                RowHeadings(8) = "Email"
                RowHeadings(9) = "Notes"
                ColumnWidths = {0, 10, 13, 4, 9.43, 15, 18, 11, 20, 20}
                bCheckCategoryItems = False

                Select Case ListName
                    Case RE_ATTENDANCE_STUDENT
                        ' Only the attendance version passes an assignment, so only its column 4
                        ' holds attendance counts.
                        RowHeadings(4) = "Attended"
                        bCheckCategoryItems = True
                End Select
                FontSize = 9
                increment = IIf(bUsePageBreaks, 2, 1)
                bShowTotal = False

                StatusBarManager.Maximum = SelectList.Count()
                For Each REClass As objREClass In SelectList
                    ' A page break is added when earlier rows exist, so the first class starts on
                    ' the first page.
                    If bUsePageBreaks AndAlso arrContacts.Count > 1 Then
                        'add page break row if bUsePageBreaks and this is not the first page of one class group
                        ReDim rowBlank(lastcol)
                        rowBlank(0) = "PB"
                        arrContacts.Add(rowBlank)
                    End If
                    arrContacts.Add({REClass.Name})
                    'get existing row count
                    'Collect Student info
                    rowCount = arrContacts.Count
                    With Households
                        For Each Item As objHousehold In .Records
                            For Each Student As objIndividual In Item.PrimaryChildren
                                If .StudentClasses(Student).Contains(REClass.ID) Then
                                    ' IIf evaluates both branches, so the assignment lookup always
                                    ' runs. It cannot fail here because Contains has just
                                    ' confirmed the key.
                                    arrContacts.Add(ShowREStudent(Item, Student, IIf(bCheckCategoryItems, .StudentClasses(Student)(REClass.ID), Nothing)))
                                End If
                                If bCheckCategoryItems AndAlso .StudentHistory(Student).Contains(REClass.ID) Then
                                    arrContacts.Add(ShowREStudent(Item, Student, .StudentHistory(Student)(REClass.ID), "#"))
                                End If
                            Next
                            For Each Student As objIndividual In Item.Congregants
                                If .StudentClasses(Student).Contains(REClass.ID) Then
                                    arrContacts.Add(ShowREStudent(Item, Student, IIf(bCheckCategoryItems, .StudentClasses(Student)(REClass.ID), Nothing)))
                                End If
                                If bCheckCategoryItems AndAlso .StudentHistory(Student).Contains(REClass.ID) Then arrContacts.Add(ShowREStudent(Item, Student, .StudentHistory(Student)(REClass.ID), "#"))
                            Next
                        Next
                    End With

                    ' If a class adds no rows, its heading is removed, and with page breaks so is
                    ' the "PB" row before it. For example, with [A, s1, s2], an empty class B
                    ' grows the list to [A, s1, s2, PB, B]. Both removals bring it back to three
                    ' rows.
                    If arrContacts.Count = rowCount Then
                        'remove page break row if bUsePageBreaks and no rows added under class heading
                        With arrContacts
                            .RemoveAt(.Count - 1)
                            If bUsePageBreaks AndAlso arrContacts.Count > 1 Then
                                .RemoveAt(.Count - 1)
                            End If
                        End With
                    End If
                    StatusBarManager.Advance()
                Next
                ' The footer legend explains the "#", "*" and "(!)" marks that ShowREStudent adds.
                sHead = "#=No longer enrolled    *=Primary RE contact    (!)=Not authorized to pickup from class"

            ' For each selected class, this lists only primary children who have an alert, with
            ' their notes.
            Case RE_CHILDREN_ALERTS_BY_CLASS
                lastcol = 3

                ReDim RowHeadings(lastcol)
                RowHeadings(1) = "First Name"
                RowHeadings(2) = "Last Name"
                RowHeadings(3) = "Notes"
                ColumnWidths = {0, 10, 13, 60}

                increment = IIf(bUsePageBreaks, 2, 1)
                ' The three columns fit on a portrait page.
                bLandscape = False
                bShowTotal = False

                StatusBarManager.Maximum = SelectList.Count()
                For Each REClass As objREClass In SelectList
                    If bUsePageBreaks AndAlso arrContacts.Count > 1 Then
                        'add page break row if bUsePageBreaks and this is not the first page of one class group
                        ReDim rowBlank(lastcol)
                        rowBlank(0) = "PB"
                        arrContacts.Add(rowBlank)
                    End If
                    arrContacts.Add({REClass.Name})
                    'get existing row count
                    'Collect Student info
                    rowCount = arrContacts.Count
                    For Each Item As objHousehold In Households.Records
                        For Each Student As objIndividual In Item.PrimaryChildren
                            ' Enrolment is tested through StudentClasses only, so past enrolments
                            ' do not appear here.
                            If Student.Alert AndAlso Households.StudentClasses(Student).Contains(REClass.ID) Then
                                ReDim rowBlank(lastcol)
                                rowBlank(1) = Student.TitleFirstName
                                rowBlank(2) = Student.LastNameSuffix
                                rowBlank(3) = "*** ALERT *** " & vbLf & Student.Notes
                                arrContacts.Add(rowBlank)
                            End If
                        Next
                    Next

                    If arrContacts.Count = rowCount Then
                        'remove page break row if bUsePageBreaks and no rows added under class heading
                        With arrContacts
                            .RemoveAt(.Count - 1)
                            If bUsePageBreaks AndAlso arrContacts.Count > 1 Then
                                .RemoveAt(.Count - 1)
                            End If
                        End With
                    End If
                    StatusBarManager.Advance()
                Next

            ' Every RE student is listed once, whatever their class. The list includes all primary
            ' children who are students and congregants who are both minors and students.
            Case RE_MINOR_STUDENTS, RE_MINOR_STUDENTS_BY_GRADE
                lastcol = 9

                ReDim RowHeadings(lastcol)
                RowHeadings(1) = "First Name"
                RowHeadings(2) = "Last Name"
                RowHeadings(3) = "Gr."
                RowHeadings(4) = "Birth Date"
                RowHeadings(5) = "Parent/Guardian"
                RowHeadings(6) = "Address"
                RowHeadings(7) = "Phone"
                RowHeadings(8) = "Email"
                RowHeadings(9) = "Notes"
                ColumnWidths = {0, 10, 13, 4, 9.43, 15, 18, 11, 20, 20}
                FontSize = 9

                With Households
                    StatusBarManager.Maximum = .Count
                    For Each Item As objHousehold In .Records
                        For Each Student As objIndividual In Item.PrimaryChildren
                            If .IsStudent(Student) Then arrContacts.Add(ShowREStudent(Item, Student))
                        Next
                        For Each Student As objIndividual In Item.Congregants
                            ' And is not short-circuited, so IsStudent is called even for
                            ' congregants who are not minors. The row is added only when both
                            ' tests are true.
                            If Student.IsMinor And .IsStudent(Student) Then
                                arrContacts.Add(ShowREStudent(Item, Student))
                            End If
                        Next
                        StatusBarManager.Advance()
                    Next
                End With

                With arrContacts
                    ' Rows are sorted by last name (column 2) and then first name. The by-grade
                    ' title then sorts again with GradeSortComparer on the grade in column 3.
                    .Sort(New ArrayFieldSortComparer({2, 1}, False))
                    If ListName = RE_MINOR_STUDENTS_BY_GRADE Then
                        .Sort(New GradeSortComparer(3))
                    End If
                End With
                sHead = "*=Primary RE contact    (!)=Not authorized to pickup from class"

            ' For each selected class, its teachers are listed with their household address split
            ' into street, city, state and zip.
            Case RE_TEACHERS_BY_CLASS
                lastcol = 9

                ReDim RowHeadings(lastcol)
                RowHeadings(1) = "First Name"
                RowHeadings(2) = "Last Name"
                RowHeadings(3) = "Street Address"
                RowHeadings(4) = "City"
                RowHeadings(5) = "St"
                RowHeadings(6) = "Zip"
                RowHeadings(7) = "Phone"
                RowHeadings(8) = "Email"
                RowHeadings(9) = "Notes"
                ColumnWidths = {0, 10, 15, 21, 15, 3.5, 5.56, 12, 23, 20}

                bShowTotal = False
                increment = IIf(bUsePageBreaks, 2, 1)

                StatusBarManager.Maximum = SelectList.Count()
                For Each REClass As objREClass In SelectList
                    If bUsePageBreaks AndAlso arrContacts.Count > 0 Then
                        'add page break row if bUsePageBreaks and this is not the first page of one class group
                        ReDim rowBlank(lastcol)
                        rowBlank(0) = "PB"
                        arrContacts.Add(rowBlank)
                    End If
                    arrContacts.Add({REClass.Name})

                    'get existing row count
                    'Collect teacher info
                    rowCount = arrContacts.Count
                    For Each Item As objHousehold In Households.Records
                        For Each Teacher As objIndividual In Item.Congregants
                            If Households.TeacherClasses(Teacher).Contains(REClass.ID) Then
                                arrContacts.Add(ShowREAdult(Item, Teacher))
                            End If
                        Next
                    Next

                    If arrContacts.Count = rowCount Then
                        'remove page break row if bUsePageBreaks and no rows added under class heading
                        With arrContacts
                            .RemoveAt(.Count - 1)
                            If bUsePageBreaks AndAlso arrContacts.Count > 1 Then
                                .RemoveAt(.Count - 1)
                            End If
                        End With
                    End If
                    StatusBarManager.Advance()
                Next

            ' Households whose first visit falls within the last 180 days are listed, with one
            ' line per congregant in the name, PTM, phone and email cells.
            Case FIRST_TIME_VISITORS
                lastcol = 8

                ReDim RowHeadings(lastcol)
                RowHeadings(1) = "First Visit"
                RowHeadings(2) = "Contacted"
                RowHeadings(3) = "Contacted By"
                RowHeadings(4) = "Name"
                RowHeadings(5) = "PTM"
                RowHeadings(6) = "Address"
                RowHeadings(7) = "Phone"
                RowHeadings(8) = "Email"
                ColumnWidths = {0, 10, 10, 15, 20, 7, 20, 12, 25}
                bShowTotal = False

                StatusBarManager.Maximum = Households.Count
                For Each Item As objHousehold In Households.Records
                    With Item
                        Dim Include As Boolean = False
                        If .FirstVisitDate.HasValue Then
                            ' DateDiff counts the days from the first visit to now. A visit 180
                            ' days ago is kept, one 181 days ago is dropped, and a future date
                            ' gives a negative value, so it is kept.
                            Include = DateDiff(DateInterval.Day, .FirstVisitDate.Value, Now) <= 180
                        End If
                        If Include Then
                            Dim Rowdata(lastcol) As String
                            Rowdata(1) = AsDate(.FirstVisitDate)
                            Rowdata(2) = AsDate(.ContactedDate)
                            Rowdata(3) = .ContactedBy
                            Rowdata(6) = .MailingAddress
                            ' Column 7 starts with the household phone. Each adult's phone is then
                            ' appended on a new line.
                            Rowdata(7) = .PhoneNumber
                            For Each adult As objIndividual In .Congregants
                                With adult
                                    ' A new cell starts as Nothing, and under VB string comparison
                                    ' Nothing equals "". So the first name is added without a
                                    ' leading line break, and later names each begin a new line.
                                    Rowdata(4) &= IIf(Rowdata(4) <> "", vbLf, "") & .FullName
                                    Rowdata(5) &= IIf(Rowdata(5) <> "", vbLf, "") & IIf(.UUCourse, "Yes", "No")
                                    Rowdata(7) &= IIf(Rowdata(7) <> "", vbLf, "") & .PhoneNumber
                                    Rowdata(8) &= IIf(Rowdata(8) <> "", vbLf, "") & .EmailAddress
                                End With
                            Next
                            arrContacts.Add(Rowdata)
                        End If
                    End With
                    StatusBarManager.Advance()
                Next
                ' The rows are sorted on the first-visit date in column 1.
                arrContacts.Sort(New ArrayFieldSortComparer({1}, True))

            ' Each selected group, interest, skill or volunteering item gets a heading row
            ' followed by the congregants who belong to it.
            Case CONGREGANT_GROUPS, CONGREGANT_GROUP_LEADERS, CONGREGANT_INTERESTS, CONGREGANT_SKILLS,
                CONGREGANT_VOLUNTEERING, CONGREGANT_VOLUNTEERING_LEADERS
                lastcol = 9

                ReDim RowHeadings(lastcol)
                RowHeadings(1) = "First Name"
                RowHeadings(2) = "Last Name"
                RowHeadings(3) = "Affiliation"
                RowHeadings(4) = "Street Address"
                RowHeadings(5) = "City"
                RowHeadings(6) = "St"
                RowHeadings(7) = "Zip"
                RowHeadings(8) = "Phone"
                RowHeadings(9) = "Email"
                ColumnWidths = {0, 10, 15, 10, 21, 17.29, 3.5, 5.56, 12, 26}
                bShowTotal = False
                increment = IIf(bUsePageBreaks, 2, 1)

                StatusBarManager.Maximum = ListItems.Count
                For Each Item In SelectList
                    ' And is not short-circuited here, but both operands are plain Booleans, so
                    ' the result is the same as AndAlso.
                    If bUsePageBreaks And arrContacts.Count > 0 Then
                        'add page break row if bUsePageBreaks and this is not the first page of one group item
                        ReDim rowBlank(lastcol)
                        rowBlank(0) = "PB"
                        arrContacts.Add(rowBlank)
                    End If
                    ' Item is late bound, so a bare {Item.Name} would be an Object array, which the
                    ' output loop cannot read as a String row.
                    arrContacts.Add(New String() {Item.Name})

                    'get existing row count
                    'Collect member info
                    rowCount = arrContacts.Count
                    With Households
                        For Each HH In .Records
                            For Each Indiv As objIndividual In HH.Congregants
                                Dim ShowInclude As Boolean = False
                                Dim ShowAsLeader As Boolean = False
                                Dim Rowdata() As String
                                Select Case ListName
                                    Case CONGREGANT_GROUPS
                                        ' In the full group and volunteering lists, leaders are
                                        ' included first and marked, and other members are then
                                        ' included through the membership lookup. The leader-only
                                        ' titles check leadership alone.
                                        ShowInclude = .GroupLead(Indiv).Contains(Item.ID)
                                        ShowAsLeader = ShowInclude
                                        If Not ShowInclude Then ShowInclude = .Groups(Indiv).Contains(Item.ID)
                                    Case CONGREGANT_GROUP_LEADERS
                                        ShowInclude = .GroupLead(Indiv).Contains(Item.ID)
                                    Case CONGREGANT_INTERESTS
                                        ' Interests and skills are stored as per-person flags
                                        ' whose position is the item's Index minus 1. For example,
                                        ' the item with Index 1 is read from position 0.
                                        ShowInclude = Indiv.Interests.Item(Item.Index - 1)
                                    Case CONGREGANT_SKILLS
                                        ShowInclude = Indiv.Skills.Item(Item.Index - 1)
                                    Case CONGREGANT_VOLUNTEERING
                                        ShowInclude = .VolunteeringLead(Indiv).Contains(Item.ID)
                                        ShowAsLeader = ShowInclude
                                        If Not ShowInclude Then ShowInclude = .Volunteering(Indiv).Contains(Item.ID)
                                    Case CONGREGANT_VOLUNTEERING_LEADERS
                                        ShowInclude = .VolunteeringLead(Indiv).Contains(Item.ID)
                                End Select
                                If ShowInclude Then
                                    With HH
                                        ReDim Rowdata(lastcol)
                                        Rowdata(4) = .StreetAddress
                                        Rowdata(5) = .City
                                        Rowdata(6) = .State
                                        Rowdata(7) = .ZipCode
                                        Rowdata(8) = .PhoneNumber
                                    End With
                                    With Indiv
                                        Rowdata(1) = .TitleFirstName
                                        If ShowAsLeader Then
                                            Rowdata(2) = .LastNameSuffix & "*"
                                        Else
                                            Rowdata(2) = .LastNameSuffix
                                        End If
                                        Rowdata(3) = .Affiliation
                                        ' The household phone comes first, and the person's own
                                        ' phone follows it on a new line.
                                        If .PhoneNumber <> "" Then Rowdata(8) &= vbLf & .PhoneNumber
                                        Rowdata(9) = .EmailAddress
                                    End With
                                    arrContacts.Add(Rowdata)
                                End If
                            Next
                        Next
                    End With

                    ' As in the class lists, a heading with no congregants under it is removed,
                    ' together with its page-break row when page breaks are on.
                    If arrContacts.Count = rowCount Then
                        'remove page break row if bUsePageBreaks and no rows added under group heading
                        With arrContacts
                            .RemoveAt(.Count - 1)
                            If bUsePageBreaks AndAlso arrContacts.Count > 1 Then .RemoveAt(.Count - 1)
                        End With
                    End If
                    StatusBarManager.Advance()
                Next

            Case CONGREGANTS_NOT_IN_GROUP
                lastcol = 9

                ReDim RowHeadings(lastcol)
                RowHeadings(1) = "First Name"
                RowHeadings(2) = "Last Name"
                RowHeadings(3) = "Affiliation"
                RowHeadings(4) = "Street Address"
                RowHeadings(5) = "City"
                RowHeadings(6) = "St"
                RowHeadings(7) = "Zip"
                RowHeadings(8) = "Phone"
                RowHeadings(9) = "Email"
                ColumnWidths = {0, 10, 15, 10, 21, 17.29, 3.5, 5.56, 12, 26}
                increment = 1

                StatusBarManager.Maximum = Households.Count
                For Each HH In Households.Records
                    With HH
                        For Each Indiv As objIndividual In .Congregants
                            ' A congregant is listed only if they are neither a member nor a
                            ' leader of any group.
                            If (Households.Groups(Indiv).Count + Households.GroupLead(Indiv).Count) = 0 Then
                                Dim Rowdata(lastcol) As String
                                With HH
                                    Rowdata(4) = .StreetAddress
                                    Rowdata(5) = .City
                                    Rowdata(6) = .State
                                    Rowdata(7) = .ZipCode
                                    Rowdata(8) = .PhoneNumber
                                End With
                                With Indiv
                                    Rowdata(1) = .TitleFirstName
                                    Rowdata(2) = .LastNameSuffix
                                    Rowdata(3) = .Affiliation
                                    If .PhoneNumber <> "" Then Rowdata(8) &= vbLf & .PhoneNumber
                                    Rowdata(9) = .EmailAddress
                                End With
                                arrContacts.Add(Rowdata)
                            End If
                        Next
                    End With
                    StatusBarManager.Advance()
                Next

            ' Every former member is listed, except those whose ending reason is "Error". Each row
            ' holds the join year, end year, reason, current status and the best contact details
            ' that can be found.
            Case FORMER_MEMBERS
                lastcol = 12

                ReDim RowHeadings(lastcol)
                RowHeadings(1) = "First Name"
                RowHeadings(2) = "Last Name"
                RowHeadings(3) = "Join"
                RowHeadings(4) = "End"
                RowHeadings(5) = "Reason"
                RowHeadings(6) = "Status"
                RowHeadings(7) = "Street Address"
                RowHeadings(8) = "City"
                RowHeadings(9) = "St"
                RowHeadings(10) = "Zip"
                RowHeadings(11) = "Phone"
                RowHeadings(12) = "Email"

                ColumnWidths = {0, 10, 13, 4.8, 4.8, 8.57, 7.5, 19, 12.29, 3.4, 5.56, 12, 22}

                Dim YearEnded As String
                Dim Status As String
                Dim PhoneNumber As String

                StatusBarManager.Maximum = MembersList.Count
                For Each Person In MembersList
                    With Person
                        ' Entries whose reason is "Error" are skipped. Because of Option Compare
                        ' Text, any capitalisation of that word matches.
                        If .EndedMembershipReason <> "Error" Then
                            If .EndedMembershipDate.HasValue Then
                                YearEnded = Year(.EndedMembershipDate).ToString
                            Else
                                ' When no end date is stored, the year column gets this fixed text
                                ' instead.
                                YearEnded = "2005"
                            End If
                            Status = "inactive"
                            ' The status is "inactive" unless the person is active, in which case
                            ' it shows the affiliation looked up through Households, or deleted,
                            ' in which case it shows "removed".
                            If .IsActive Then
                                Status = Households(.AffiliationType)
                            ElseIf .IsDeleted Then
                                Status = "removed"
                            End If
                            ' The household is looked up among the active records first and then
                            ' among the inactive ones. If neither holds it, the address cells are
                            ' left blank.
                            HH = Households.GetRecord(.RecordID)
                            If HH Is Nothing Then HH = Households.GetInactiveRecord(.RecordID)
                            If HH IsNot Nothing Then
                                PhoneNumber = .PhoneNumber
                                If Check.IsBlank(PhoneNumber) Then PhoneNumber = HH.PhoneNumber
                                ' A blank personal phone falls back to the household phone. Index
                                ' 0 is "", so this is an ordinary row.
                                arrContacts.Add({"", .TitleFirstName, .LastNameSuffix, CStr(.AffiliationYear), YearEnded, .EndedMembershipReason, Status, HH.StreetAddress, HH.City, HH.State, HH.ZipCode, PhoneNumber, .EmailAddress})
                            Else
                                arrContacts.Add({"", .TitleFirstName, .LastNameSuffix, CStr(.AffiliationYear), YearEnded, .EndedMembershipReason, Status, "", "", "", "", .PhoneNumber, .EmailAddress})
                            End If
                        End If
                    End With
                    StatusBarManager.Advance()
                Next
                ' NAME has no case here, so rows stay in MembersList order. JOINED sorts on the
                ' join year, and ENDED sorts on the end year.
                Select Case intRadioButtons
                    Case MembersListSortOptions.JOINED
                        arrContacts.Sort(New ArrayFieldSortComparer({3, 2, 1}, False))
                    Case MembersListSortOptions.ENDED
                        arrContacts.Sort(New ArrayFieldSortComparer({4, 2, 1}, False))
                End Select

            ' This list shows current members, with blank end and reason cells, together with
            ' former members in one half-width table.
            Case MEMBERS_HISTORY
                lastcol = 5

                ReDim RowHeadings(lastcol)
                RowHeadings(1) = "First Name"
                RowHeadings(2) = "Last Name"
                RowHeadings(3) = "Joined"
                RowHeadings(4) = "Ended"
                RowHeadings(5) = "Reason"
                ColumnWidths = {0, 16, 16, 10, 10, 10}
                TableWidth = 50
                ' Both loops advance the status bar, so its maximum is the number of households
                ' plus the number of former members.
                StatusBarManager.Maximum = Households.Count + MembersList.Count

                Dim startDate As DateTime
                Dim endDate As DateTime

                For Each Item As objHousehold In Households.Records
                    For Each Member As objIndividual In Item.Congregants
                        With Member
                            If .IsMember Then
                                ' When no start date is stored, January 1 of the affiliation year
                                ' is used. For example, an affiliation year of Y gives 1/1/Y.
                                If .StartedMembershipDate.HasValue Then
                                    startDate = CDate(.StartedMembershipDate)
                                Else
                                    startDate = DateSerial(.AffiliationYear, 1, 1)
                                End If
                                ' Current members get blank end and reason cells. Dates are stored
                                ' as text from CStr, in the current culture's format, so the sort
                                ' below compares them as dates.
                                arrContacts.Add({"", .TitleFirstName, .LastNameSuffix, CStr(startDate), "", ""})
                            End If
                        End With
                    Next
                    StatusBarManager.Advance()
                Next

                For Each Person In MembersList
                    With Person
                        If .EndedMembershipReason <> "Error" Then
                            If .StartedMembershipDate.HasValue Then
                                startDate = CDate(.StartedMembershipDate)
                            Else
                                startDate = DateSerial(.AffiliationYear, 1, 1)
                            End If
                            If .EndedMembershipDate.HasValue Then
                                endDate = CDate(.EndedMembershipDate)
                            Else
                                ' A former member with no end date gets this fixed date in the
                                ' Ended column.
                                endDate = DateSerial(2005, 1, 1)
                            End If
                            arrContacts.Add({"", .TitleFirstName, .LastNameSuffix, CStr(startDate), CStr(endDate), .EndedMembershipReason})
                        End If
                    End With
                    StatusBarManager.Advance()
                Next
                ' The third argument to the comparer is passed only for the Joined and Ended
                ' sorts, which run on the date text in columns 3 and 4.
                Select Case intRadioButtons
                    Case MembersListSortOptions.NAME
                        arrContacts.Sort(New ArrayFieldSortComparer({2, 1}, False))
                    Case MembersListSortOptions.JOINED
                        arrContacts.Sort(New ArrayFieldSortComparer({3, 2, 1}, False, True))
                    Case MembersListSortOptions.ENDED
                        arrContacts.Sort(New ArrayFieldSortComparer({4, 2, 1}, False, True))
                End Select

            ' This list is CSV only. Each household has its lookup name, phone and up to two email
            ' addresses. RowHeadings stays Nothing, so the file has no header row.
            Case HOUSEHOLD_NAMES
                lastcol = 1
                Dim Emails As Collection, EmailList As String
                With Households
                    For Each Item As objHousehold In .Records
                        With Item
                            Emails = .EmailAddressList
                            EmailList = ""
                            ' Only the first two addresses are kept, joined with ", ". A household
                            ' with no addresses gets "".
                            If Emails.Count > 0 Then
                                EmailList = Emails.Item(1)
                                If Emails.Count > 1 Then
                                    EmailList &= ", " & Emails.Item(2)
                                End If
                            End If
                            arrContacts.Add({"", .LookupName, .PhoneNumber, EmailList})
                        End With
                        Emails = Nothing
                    Next
                End With
            ' Every active fund is listed, with its pledge flag, due date, tax-deductible flag and
            ' Quickbooks account.
            Case FUNDS
                lastcol = 5

                ReDim RowHeadings(lastcol)
                RowHeadings(1) = "Fund Name"
                RowHeadings(2) = "Pledge"
                RowHeadings(3) = "Due Date"
                RowHeadings(4) = "Tax Ded"
                RowHeadings(5) = "Quickbooks Account"
                ColumnWidths = {0, 40, 10, 10, 10, 45}

                For Each thisFund As objFund In Transactions.Funds
                    With thisFund
                        If .IsActive Then
                            ' IIf returns Object, so without New String() this array literal would
                            ' not be a String row. The output loop reads every row as String().
                            arrContacts.Add(New String() {"", .Name, IIf(.IsPledge, "Yes", ""), IIf(.IsPledge, AsDate(thisFund.PledgeDueDate), ""), IIf(.IsTaxDeductible, "Yes", ""),
                                             .QuickbooksAccount})
                        End If
                    End With
                Next

            ' This general branch covers the household lists and the per-person lists. They share
            ' a ten-column layout that each title then adjusts, and they are sorted at the end.
            Case Else ' ALL_HOUSEHOLDS, CONGREGANTS_BY_TYPE, CONGREGANTS_AND_CHILDREN, CONGREGANTS, MEMBERS, CHILDREN, MINORS_UP_TO_18YO, Leadership
                lastcol = 10

                ReDim RowHeadings(lastcol)
                RowHeadings(1) = "HH"
                RowHeadings(2) = "First Name"
                RowHeadings(3) = "Last Name"
                RowHeadings(4) = "Affiliation"
                RowHeadings(5) = "Street Address"
                RowHeadings(6) = "City"
                RowHeadings(7) = "St"
                RowHeadings(8) = "Zip"
                RowHeadings(9) = "Phone"
                RowHeadings(10) = "Email"

                ' These are relative widths. Column 1 holds the HH number and is narrow, and the
                ' following widths size the name, affiliation, address and contact columns.
                ColumnWidths = {0, 3.6, 10, 15.57, 9.43, 21, 17.29, 3.5, 5.56, 12, 26}
                ' YearSelected holds this year and the four before it, which the new-member
                ' filters compare against AffiliationYear.
                Dim YearSelected(4) As Integer
                YearSelected(0) = Year(Now)
                YearSelected(1) = Year(Now) - 1
                YearSelected(2) = Year(Now) - 2
                YearSelected(3) = Year(Now) - 3
                YearSelected(4) = Year(Now) - 4
                ' HouseholdID restarts at 0 and is advanced once per active household, so rows
                ' carry the household's position in Households.Records.
                HouseholdID = 0

                Select Case ListName
                    Case ALL_HOUSEHOLDS, PRIMARY_CONGREGANT_HOUSEHOLDS, MEMBER_HOUSEHOLDS, HOUSEHOLDS_BY_TYPE,
                        RE_FAMILIES, INACTIVE_HOUSEHOLDS, AFFIRMED_HOUSEHOLDS, CONSTANT_CONTANT_UNSUBSCRIBED_HOUSEHOLDS
                        ' Household rows use nine columns. ReDim Preserve drops the tenth heading,
                        ' "Email", and column 9 becomes the household phone.
                        lastcol = 9
                        ReDim Preserve RowHeadings(lastcol)
                        RowHeadings(2) = CONGREGANTS
                        RowHeadings(3) = CHILDREN
                        RowHeadings(9) = "HH Phone"
                        ' Sorting by NAME would key on column 3, which is the children column
                        ' here. It is mapped to HOUSEHOLD, so the rows keep record order instead.
                        If intRadioButtons = ListSortOptions.NAME Then intRadioButtons = ListSortOptions.HOUSEHOLD
                        ReDim Preserve ColumnWidths(lastcol)
                        ColumnWidths(1) = 0 ' ID column
                        ' The widths taken from the dropped email column go to the names. The
                        ' congregants column becomes 10 + 16.86 = 26.86, the children column 15.57
                        ' + 8.43 = 24, and the zip column 3.5 + 1 = 4.5.
                        ColumnWidths(2) += 16.86 'adding new column widths to primary name column
                        ColumnWidths(3) += 8.43 'adding new column widths to children column
                        ColumnWidths(7) += 1 'adding new column widths to zip width
                        Select Case ListName
                            Case PRIMARY_CONGREGANT_HOUSEHOLDS
                                RowHeadings(2) = "Primary Congregants"
                                RowHeadings(3) = ""
                                ' Primary-congregant rows leave the children column empty, so it
                                ' gets zero width and an empty heading.
                                ColumnWidths(3) = 0
                            Case MEMBER_HOUSEHOLDS
                                ' Member households all share one affiliation, so that column gets
                                ' zero width.
                                ColumnWidths(4) = 0 'column for affiliation in member households list
                            Case AFFIRMED_HOUSEHOLDS
                                ' A 9.43 date column is opened in slot 1 by taking 1 + 2.43 + 2 +
                                ' 4 = 9.43 from columns 2, 3, 5 and 6, so the total width is
                                ' unchanged.
                                RowHeadings(1) = "Affirmed"
                                ColumnWidths(1) = 9.43
                                ColumnWidths(2) -= 1
                                ColumnWidths(3) -= 2.43
                                ColumnWidths(5) -= 2
                                ColumnWidths(6) -= 4
                            Case INACTIVE_HOUSEHOLDS
                                ' The archive date uses the same 9.43 rebalancing as the affirmed
                                ' column above.
                                RowHeadings(1) = "Archived"
                                ColumnWidths(1) = 9.43
                                ColumnWidths(2) -= 1
                                ColumnWidths(3) -= 2.43
                                ColumnWidths(5) -= 2
                                ColumnWidths(6) -= 4
                            Case RE_FAMILIES
                                ' The footer legend explains the "*" that ShowHousehold adds after
                                ' enrolled students.
                                sHead = "*enrolled"
                        End Select
                    Case RE_CONTACTS
                        ColumnWidths(1) = 0 'ID column
                    Case LEADERSHIP
                        ' One placeholder row is seeded for each position, from index 1 up to
                        ' UBound, so every office appears even when it is vacant. Column 2 stays
                        ' blank until a holder fills it.
                        For column = 1 To UBound(Households.Positions)
                            Dim RowData(lastcol) As String
                            RowData(1) = Households.Positions(column)
                            arrContacts.Add(RowData)
                        Next column
                        RowHeadings(1) = "Position/Office"
                        RowHeadings(4) = "Term"
                        ' Column 1 gains 16.57, and columns 4, 5, 6 and 10 give up 4.43 + 2.57 + 4
                        ' + 5.57 = 16.57, so the total width is unchanged.
                        ColumnWidths(1) += 16.57
                        ColumnWidths(4) -= 4.43
                        ColumnWidths(5) -= 2.57
                        ColumnWidths(6) -= 4
                        ColumnWidths(10) -= 5.57
                    Case CHILDREN, MINORS_UP_TO_18YO
                        ' ShowIndiv fills these columns with the birth date and the household's
                        ' family name for the two minor lists.
                        RowHeadings(4) = "Birth Date"
                        RowHeadings(10) = "Household Name"
                    Case AFFIRMED
                        ' The affirmed date needs an eleventh column. ShowIndiv writes rowData(11)
                        ' for this title, which works only because lastcol is raised to 11 first.
                        lastcol = 11
                        ReDim Preserve RowHeadings(lastcol)
                        RowHeadings(10) = "Email"
                        RowHeadings(11) = "Affirmed"
                        ReDim Preserve ColumnWidths(lastcol)
                        ' The new 9.43 column is paid for by 2 + 4 + 3.43 = 9.43 taken from
                        ' columns 5, 6 and 10.
                        ColumnWidths(11) = 9.43
                        ColumnWidths(5) -= 2
                        ColumnWidths(6) -= 4
                        ColumnWidths(10) -= 3.43
                End Select

                ' Inactive households are read from their own collection, skipping any whose
                ' removal reason is "Error". Column 1 holds the removal date instead of a
                ' household number.
                If ListName = INACTIVE_HOUSEHOLDS Then
                    StatusBarManager.Maximum = Households.InactiveCount
                    For Each Item As objHousehold In Households.InactiveRecords
                        If Item.RemovedReason <> "Error" Then
                            arrContacts.Add(ShowHousehold(Item, AsDate(Item.RemovedDate)))
                        End If
                        StatusBarManager.Advance()
                    Next
                Else
                    StatusBarManager.Maximum = Households.Count
                    For Each Item As objHousehold In Households.Records
                        HouseholdID += 1
                        With Item
                            Select Case ListName
                                Case ALL_HOUSEHOLDS, PRIMARY_CONGREGANT_HOUSEHOLDS
                                    arrContacts.Add(ShowHousehold(Item))
                                Case AFFIRMED_HOUSEHOLDS
                                    arrContacts.Add(ShowHousehold(Item, AsDate(Item.AffirmedDate)))
                                Case MEMBER_HOUSEHOLDS
                                    If .IsMemberHousehold Then arrContacts.Add(ShowHousehold(Item))
                                Case HOUSEHOLDS_BY_TYPE
                                    ' Col2 is keyed by affiliation-type ID, so Contains tests the
                                    ' household's type against the chosen types by key.
                                    If Col2.Contains(.HouseholdAffiliationType) Then arrContacts.Add(ShowHousehold(Item))
                                Case CONSTANT_CONTANT_UNSUBSCRIBED_HOUSEHOLDS
                                    If Not .HasActiveEmail Then arrContacts.Add(ShowHousehold(Item))

                                Case CONGREGANTS_AND_CHILDREN
                                    For Each _person As objIndividual In .Congregants
                                        arrContacts.Add(ShowIndiv(Item, _person))
                                    Next
                                    For Each _student As objIndividual In .PrimaryChildren
                                        arrContacts.Add(ShowIndiv(Item, _student))
                                    Next
                                Case CONGREGANTS
                                    For Each _person As objIndividual In .Congregants
                                        arrContacts.Add(ShowIndiv(Item, _person))
                                    Next
                                Case MEMBERS
                                    For Each _person As objIndividual In .Congregants
                                        If _person.IsMember Then
                                            arrContacts.Add(ShowIndiv(Item, _person))
                                        End If
                                    Next
                                Case CONGREGANTS_BY_TYPE, AFFIRMED
                                    For Each _person As objIndividual In .Congregants
                                        If Col2.Contains(_person.AffiliationType) Then arrContacts.Add(ShowIndiv(Item, _person))
                                    Next
                                Case NEW_MEMBERS_THIS_YEAR
                                    For Each _person As objIndividual In .Congregants
                                        ' And is not short-circuited, so both tests are evaluated,
                                        ' and a member is kept only when the affiliation year
                                        ' equals this year.
                                        If _person.IsMember And _person.AffiliationYear = YearSelected(0) Then arrContacts.Add(ShowIndiv(Item, _person))
                                    Next
                                Case NEW_MEMBERS_PAST_FIVE_YEARS
                                    For Each _person As objIndividual In .Congregants
                                        If _person.IsMember Then
                                            ' month is reused as an index into YearSelected. The
                                            ' five years are all different, so a member matches at
                                            ' most once and is added at most once.
                                            For month = 0 To 4
                                                If _person.AffiliationYear = YearSelected(month) Then arrContacts.Add(ShowIndiv(Item, _person))
                                            Next
                                        End If
                                    Next

                                Case CHILDREN
                                    For Each _student As objIndividual In .PrimaryChildren
                                        arrContacts.Add(ShowIndiv(Item, _student))
                                    Next
                                Case MINORS_UP_TO_18YO
                                    For Each Indiv As objIndividual In .Congregants
                                        If Indiv.IsMinor Then arrContacts.Add(ShowIndiv(Item, Indiv))
                                    Next
                                    For Each Indiv As objIndividual In .PrimaryChildren
                                        If Indiv.IsMinor Then arrContacts.Add(ShowIndiv(Item, Indiv))
                                    Next

                                Case RE_FAMILIES
                                    ' A household qualifies when it has at least one minor
                                    ' student.
                                    If Households.HasMinorStudents(Item) Then arrContacts.Add(ShowHousehold(Item))
                                Case RE_ADULT_STUDENTS
                                    For Each Indiv As objIndividual In .Congregants
                                        ' Only adult congregants who are students are included.
                                        ' Minors are left to the RE student lists.
                                        If Not Indiv.IsMinor And Households.IsStudent(Indiv) Then arrContacts.Add(ShowIndiv(Item, Indiv))
                                    Next
                                Case RE_CONTACTS
                                    If Households.HasMinorStudents(Item) Then
                                        For Each Indiv As objIndividual In .Congregants
                                            ' Only the household's RE primary contacts are listed,
                                            ' and only for households that have minor students.
                                            If Indiv.IsREPrimaryContact Then arrContacts.Add(ShowIndiv(Item, Indiv))
                                        Next
                                    End If

                                Case LEADERSHIP
                                    For Each User As objIndividual In .Congregants
                                        With User
                                            If Check.IsNotBlank(.Position) Then
                                                ' The loop runs one step past the last row. If no
                                                ' row matches the person's position by that final
                                                ' step, the person is appended at the end. The upper
                                                ' bound is fixed when the loop starts, so the append
                                                ' does not extend it.
                                                For _row = 0 To arrContacts.Count
                                                    If _row = arrContacts.Count Then
                                                        arrContacts.Add(ShowIndiv(Item, User))
                                                    Else
                                                        Dim Cells() As String = arrContacts.Item(_row)
                                                        If .Position = Cells(1) Then
                                                            ' A placeholder with blank column 2 is replaced by
                                                            ' the first holder of that position.
                                                            If Check.IsBlank(Cells(2)) Then
                                                                'Only one person for this position
                                                                arrContacts.Item(_row) = ShowIndiv(Item, User)
                                                                Exit For 'Row
                                                            End If
                                                            ' Rows for the same position are skipped and the new
                                                            ' holder is inserted after the last of them. For
                                                            ' example, with rows [Chair, Chair, Treasurer], a
                                                            ' third Chair goes in at index 2. If the loop runs
                                                            ' off the end, row equals Count, so the insert
                                                            ' appends.
                                                            For row = _row + 1 To arrContacts.Count - 1
                                                                Cells = arrContacts.Item(row)
                                                                If .Position <> Cells(1) Then Exit For
                                                            Next
                                                            arrContacts.Insert(row, ShowIndiv(Item, User))
                                                            Exit For 'Row
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        End With
                                    Next
                            End Select
                        End With
                        StatusBarManager.Advance()
                    Next

                End If

                ' The LEADERSHIP rows are never sorted, because that title's dialog sets no sort
                ' option, so the rows stay in position order.
                If arrContacts.Count > 0 Then
                    Select Case intRadioButtons
                        Case ListSortOptions.NAME
                            arrContacts.Sort(New ArrayFieldSortComparer({3, 2}, False))
                        Case ListSortOptions.CITY
                            ' CITY sorts by state (column 7), then city (column 6), then household
                            ' number.
                            arrContacts.Sort(New ArrayFieldSortComparer({7, 6, 1}, False))
                        Case ListSortOptions.ZIP
                            arrContacts.Sort(New ArrayFieldSortComparer({8, 1}, False))
                        Case ListSortOptions.AFFILIATION
                            arrContacts.Sort(New ArrayFieldSortComparer({4, 1}, False))
                    End Select
                End If
        End Select

        If arrContacts.Count > 0 Then
            ' Count is left as set by the row helpers when they ran. Otherwise it becomes the
            ' number of collected rows.
            If Count = 0 Then Count = arrContacts.Count
            Select Case FileType
                Case FileTypes.PDF
                    'Set options
                    Dim FileName As String = FileSystemInterface.DefaultFilename(Folders.TEMP, ListName & " " & Format(Now, "MMM-dd-yyyy")) & ".pdf"
                    Dim defaultDoc As New objPdfDocument
                    ' A letter page is rotated to landscape unless the branch cleared bLandscape.
                    If defaultDoc.CreateDocument(FileName, IIf(bLandscape, it.PageSize.LETTER.Rotate, it.PageSize.LETTER), 0.5, 0.5, 0.9, 0.9, 0.5, 0.5, True, True) Then
                        ' The title shows the number of collected rows when bShowTotal is set.
                        ' That count includes heading, spacer and placeholder rows.
                        defaultDoc.SetHeader(Settings.Congregation.Name, "", ListName & IIf(bShowTotal, " (" & arrContacts.Count & " total)", ""), FontSize12.NORMAL)
                        ' sHead becomes the footer text, which is how the legends explaining the
                        ' "*", "#" and "(!)" marks reach the page.
                        defaultDoc.SetFooter(sHead, "", Format(Now, "d-MMMM-yyyy"), FontSize10.NORMAL)
                        defaultDoc.ShowPageNumber = PageNumberAlignment.RIGHT

                        ' Each table repeats the same headings and widths. With page breaks,
                        ' increment makes two rows repeat as headers.
                        Dim _table As objPDFtable = CreateTable(lastcol, TableWidth, ColumnWidths, RowHeadings, increment)

                        For Each Indiv() As String In arrContacts
                            Select Case Indiv(0)
                                ' The finished table is added with shading if it was chosen, then
                                ' a page break, then a new table with the same layout for the
                                ' following rows.
                                Case "PB"
                                    If bShowRowShading Then
                                        _table.TableEvent = New PDFTableAlternatingBackground
                                    End If
                                    defaultDoc.Add(_table)
                                    defaultDoc.AddPageBreak()
                                    _table = CreateTable(lastcol, TableWidth, ColumnWidths, RowHeadings, increment)
                                Case "B"
                                    _table.AddRow(Indiv, FontSize10.BOLD)
                                Case Else
                                    ' Ordinary rows use 9-point type for the student lists, which
                                    ' set FontSize to 9, and 10-point type otherwise.
                                    _table.AddRow(Indiv, IIf(FontSize = 9, FontSize9.NORMAL, FontSize10.NORMAL))
                            End Select
                        Next Indiv

                        ' The last table is added after the loop, because no "PB" row follows it.
                        If bShowRowShading Then
                            _table.TableEvent = New PDFTableAlternatingBackground
                        End If
                        defaultDoc.Add(_table)

                        defaultDoc.Close()
                        _table = Nothing
                    End If
                    defaultDoc = Nothing

                    PDFViewer.Show(ListName, FileName, True)

                Case FileTypes.CSV
                    ' Lists go to the Lists folder and reports go to the Reports folder, decided
                    ' by AcctNumParent.
                    Dim FileName As String = FileSystemInterface.DefaultFilename(IIf(AcctNumParent = strOutputType, "Lists", "Reports"), ListName & " " & Format(Now, "MMM-dd-yyyy")) & ".csv"
                    ' The heading array becomes the first CSV row, including whatever sits at its
                    ' index 0, such as "V".
                    If RowHeadings IsNot Nothing Then arrContacts.Insert(0, RowHeadings)
                    FileSystemInterface.WriteToCSV(FileName, ListName, arrContacts)
            End Select
            arrContacts.Clear()
        Else
            MsgBox("No items found", MsgBoxStyle.OkOnly, ListName)
        End If
        StatusBarManager.Clear()
    End Sub
    ''' <summary>
    ''' Builds a boxed PDF table of lastcol columns, adds the heading row, and marks NumHeaderRows
    ''' rows as repeating headers.
    ''' </summary>
    Private Shared Function CreateTable(ByVal lastcol As Integer, ByVal TableWidthPercentage As Single, ByVal ColumnWidths() As Single, ByVal HeaderRow() As String, ByVal NumHeaderRows As Integer) As objPDFtable
        Dim newTable As New objPDFtable(lastcol)
        With newTable
            .WidthPercentage = TableWidthPercentage
            .DefaultCell.Border = CellBorder.BOX
            Dim columnwidths2(lastcol - 1) As Single
            ' Widths are taken from index 1 onward. For example, {0, 10, 15, 25, 10, 50} with
            ' lastcol 5 becomes {10, 15, 25, 10, 50}, one width per column.
            Array.Copy(ColumnWidths, 1, columnwidths2, 0, lastcol)
            .SetWidths(columnwidths2)
            ' A "V" marker means the header is rotated 90 degrees. The rotation is reset
            ' afterwards so that later rows are not rotated.
            If HeaderRow(0) = "V" Then
                .DefaultCell.Rotation = 90
                .AddRow(HeaderRow)
                .DefaultCell.Rotation = 0
            Else
                .AddRow(HeaderRow, FontSize10.BOLD)
            End If
            .HeaderRows = NumHeaderRows
        End With
        Return newTable
    End Function
    ''' <summary>
    ''' Builds a person row: the household address and phone in columns 5 to 9, the name in columns
    ''' 2 and 3, a column-4 value that depends on the title, and the email or household name in
    ''' column 10. Column 1 holds the household number, or the position for LEADERSHIP.
    ''' </summary>
    Private Shared Function ShowIndiv(ByVal HH As objHousehold, ByVal Indiv As objIndividual) As String()
        Dim rowData(lastcol) As String
        With HH
            rowData(5) = .StreetAddress
            rowData(6) = .City
            rowData(7) = .State
            rowData(8) = .ZipCode
            rowData(9) = .PhoneNumber
        End With
        With Indiv
            rowData(2) = .TitleFirstName
            rowData(3) = .LastNameSuffix
            Select Case ListName
                Case CHILDREN, MINORS_UP_TO_18YO
                    rowData(4) = AsDate(.BirthDate)
                    rowData(10) = HH.FamilyName
                Case Else
                    ' Children show "child" in column 4, and their own phone is not added.
                    If .IsChild Then
                        rowData(4) = "child"
                    Else
                        Select Case ListName
                            Case AFFIRMED
                                rowData(4) = .Affiliation
                                rowData(11) = AsDate(HH.AffirmedDate)
                            Case Else
                                rowData(4) = .Affiliation
                        End Select
                        ' An adult's own phone follows the household phone on a new line, or fills
                        ' the cell when the household has no phone.
                        If .PhoneNumber <> "" Then
                            If rowData(9).Length > 0 Then
                                rowData(9) &= vbLf & .PhoneNumber
                            Else
                                rowData(9) = .PhoneNumber
                            End If
                        End If
                    End If
                    rowData(10) = .EmailAddress
            End Select
        End With
        ' For LEADERSHIP, column 1 carries the position and column 4 is overwritten with the term.
        ' The position column is what Create matches when it places holders beside their
        ' placeholders.
        If ListName = LEADERSHIP Then
            rowData(1) = Indiv.Position
            rowData(4) = Indiv.Term
        Else
            rowData(1) = HouseholdID
        End If
        Return rowData
    End Function
    ''' <summary>
    ''' Builds a household row: column 1 holds FirstCol or the household number, column 2 the
    ''' congregants, column 3 the children, column 4 the type with "-HH" appended, then the address
    ''' and household phone. It fills nine columns, so lastcol must be at least 9.
    ''' </summary>
    Private Shared Function ShowHousehold(ByVal HH As objHousehold, Optional ByVal FirstCol As String = Nothing) As String()
        Dim rowData(lastcol) As String
        ' IIf evaluates both branches. Passing FirstCol as "" still replaces the household number,
        ' because only Nothing selects HouseholdID.
        rowData(1) = IIf(FirstCol IsNot Nothing, FirstCol, HouseholdID)
        ' Primary-congregant rows list only the names of PrimaryCongregants. The children column
        ' is left empty to match its zero width.
        If ListName = PRIMARY_CONGREGANT_HOUSEHOLDS Then
            For Each Indiv As objIndividual In HH.PrimaryCongregants
                With Indiv
                    rowData(2) &= IIf(rowData(2) <> "", vbLf, "") & .Name
                End With
            Next
        Else
            For Each Indiv As objIndividual In HH.Congregants
                With Indiv
                    ' Each congregant is shown as "Name (Affiliation)" on its own line. For
                    ' RE_FAMILIES, minor students are marked with "*".
                    rowData(2) &= IIf(rowData(2) <> "", vbLf, "") & .Name & " (" & .Affiliation & ")"
                    If ListName = RE_FAMILIES AndAlso Households.IsMinorStudent(Indiv) Then rowData(2) &= "*"
                End With
            Next

            For Each Child As objIndividual In HH.Children
                With Child
                    rowData(3) &= IIf(rowData(3) <> "", vbLf, "") & .Name
                    ' A child's birth year is shown in parentheses when a birth date exists. For
                    ' RE_FAMILIES, enrolled children are marked with "*".
                    If .BirthDate.HasValue Then rowData(3) &= " (" & Year(.BirthDate) & ")"
                    If ListName = RE_FAMILIES AndAlso Households.IsStudent(Child) Then rowData(3) &= "*"
                End With
            Next
        End If
        With HH
            rowData(4) = .HouseholdAffiliationType & "-HH"
            rowData(5) = .StreetAddress
            rowData(6) = .City
            rowData(7) = .State
            rowData(8) = .ZipCode
            rowData(9) = .PhoneNumber
        End With
        Return rowData
    End Function
    ''' <summary>
    ''' Builds an RE student row for the roster lists and adds 1 to Count. For minors it also lists
    ''' the guardians, their contact details and their pickup permission.
    ''' </summary>
    Private Shared Function ShowREStudent(ByVal HH As objHousehold, ByVal Student As objIndividual, Optional ByVal Assignment As objAssignment = Nothing, Optional ByVal Flag As String = "") As String()
        Count += 1
        Dim rowData(lastcol) As String
        Dim increment As Integer
        With Student
            rowData(1) = .TitleFirstName
            rowData(2) = .LastNameSuffix
            If .IsMinor Then rowData(3) = .Grade
            ' With an assignment, column 4 shows the number of sessions attended followed by Flag,
            ' for example "7#" for a history row. Without one, minors show their birth date.
            If Assignment IsNot Nothing Then
                rowData(4) = CStr(Assignment.TotalAttended) & Flag
            ElseIf .IsMinor Then
                rowData(4) = AsDate(.BirthDate)
            End If
            rowData(8) = .EmailAddress
            If .IsChild AndAlso .Alert Then
                ' Alert notes are prefixed only for children. Other students show their notes
                ' unchanged.
                rowData(9) = "*** ALERT *** " & vbLf & .Notes
            Else
                rowData(9) = .Notes
            End If
        End With
        With HH
            rowData(6) = .MailingAddress
            rowData(7) = .PhoneNumber
            If Student.PhoneNumber <> "" Then rowData(7) &= IIf(rowData(7) <> "", vbLf, "") & Student.PhoneNumber
            ' For minors, each primary congregant goes on its own line in column 5. RE primary
            ' contacts are marked with "*" and their phone is added to column 7.
            If Student.IsMinor Then
                With .PrimaryCongregants
                    For increment = 1 To .Count
                        With .Item(increment)
                            rowData(5) &= IIf(rowData(5) <> "", vbLf, "") & .FullName
                            If .IsREPrimaryContact Then
                                rowData(5) &= "*"
                                If .PhoneNumber <> "" Then rowData(7) &= IIf(rowData(7) <> "", vbLf, "") & .PhoneNumber
                                ' The first RE contact email fills column 8 when the student has
                                ' no email. Any further one goes before the notes on a new line,
                                ' as "name: email".
                                If Check.IsNotBlank(.EmailAddress) Then
                                    If Check.IsBlank(rowData(8)) Then
                                        rowData(8) = .FullName & ": " & .EmailAddress
                                    Else
                                        rowData(9) = .FullName & ": " & .EmailAddress & IIf(rowData(9) <> "", vbLf & rowData(9), "")
                                    End If
                                End If
                            End If
                            ' "(!)" is added after any guardian who may not pick the student up,
                            ' which matches the footer legend.
                            If Not .REPickup Then rowData(5) &= "(!)"
                        End With
                    Next
                End With
            End If
        End With
        Return rowData
    End Function
    ''' <summary>
    ''' Builds a teacher row: the household street, city, state, zip and phone in columns 3 to 7,
    ''' and the teacher's name, own phone, email and notes. It adds 1 to Count.
    ''' </summary>
    Private Shared Function ShowREAdult(ByVal HH As objHousehold, ByVal Adult As objIndividual) As String()
        Count += 1
        Dim rowData(lastcol) As String
        With HH
            rowData(3) = .MailingAddress

            rowData(3) = .StreetAddress
            rowData(4) = .City
            rowData(5) = .State
            rowData(6) = .ZipCode
            rowData(7) = .PhoneNumber
        End With
        With Adult
            rowData(1) = .TitleFirstName
            rowData(2) = .LastNameSuffix
            If .PhoneNumber <> "" Then rowData(7) &= IIf(rowData(7) <> "", vbLf, "") & .PhoneNumber
            rowData(8) = .EmailAddress
            rowData(9) = .Notes
        End With
        Return rowData
    End Function
    ''' <summary>
    ''' Fills one row's attendance cells in place. It walks the class's 52 schedule weeks, gives
    ''' each scheduled week the next column from 2 onward, writes "Y" where the assignment shows
    ''' attendance, and adds 1 to AttendanceTotals for that column. AttendanceTotals must already be
    ''' allocated with lastcol + 1 slots.
    ''' </summary>
    Private Shared Function ShowAttendance(ByVal Cells() As String, ByVal REClass As objREClass, ByVal Assignment As objAssignment) As String()
        Dim intCellDir As Integer = 2
        ' For example, with weeks 0, 2 and 5 scheduled and attendance in weeks 2 and 5, week 0
        ' takes column 2, week 2 column 3 and week 5 column 4. Columns 3 and 4 get "Y", and their
        ' totals each rise by 1.
        For increment = 0 To 51
            If REClass.Schedule(increment) Then
                If Assignment.Item(increment) Then
                    Cells(intCellDir) = "Y"
                    AttendanceTotals(intCellDir) += 1
                End If
                intCellDir += 1
            End If
        Next
        Return Cells
    End Function
End Class
