Option Compare Text

''' <summary>
''' Schedule with a frequency, a date range, one included bit per occurrence and a session count. It
''' keeps a snapshot of the original values so Changed and Reset can compare against it.
''' </summary>
Public Class objSchedule
    Public Frequency As ScheduleFrequencies = ScheduleFrequencies.NONE
    Private pStartDate As Date? = Nothing
    Private pEndDate As Date? = Nothing
    ''' <summary>
    ''' One bit per occurrence index produced by List; the index stays fixed even when earlier
    ''' occurrences are excluded.
    ''' </summary>
    Private pIncluded As New BitArray(52)
    Private pSessions As Integer = 1

    Private origFrequency As ScheduleFrequencies
    Private origStartDate As Date?
    Private origEndDate As Date?
    Private origIncluded As BitArray
    Private origSessions As Integer
    Private origPSessions As Integer

    Public Sub New()
        'Load default values and refresh original values.
        Me(0) = True
        Me.Refresh()
    End Sub

    Public Property StartDate As Date?
        Get
            ' An unset date reads as today, but pStartDate stays Nothing, so Changed and
            ' SaveSchedule still see it as unset.
            Return If(pStartDate.HasValue, pStartDate, Now.Date)
        End Get
        Set(value As Date?)
            pStartDate = value
        End Set
    End Property
    Public Property EndDate As Date?
        Get
            Return If(pEndDate.HasValue, pEndDate, Now.Date)
        End Get
        Set(value As Date?)
            pEndDate = value
        End Set
    End Property
    Public ReadOnly Property Changed() As Boolean
        Get
            'Check if any entries have changed.
            If (Frequency <> origFrequency) Then Return True
            If (Nullable.Compare(pStartDate, origStartDate) <> 0) Then Return True
            If (Nullable.Compare(pEndDate, origEndDate) <> 0) Then Return True
            ' For dated frequencies Sessions is the count of included dates, so toggling a date or
            ' moving the range also registers here.
            If (Sessions <> origSessions) Then Return True
            For datebit As Integer = 0 To pIncluded.Length - 1
                If (pIncluded(datebit) <> origIncluded(datebit)) Then Return True
            Next

            'No changes.
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Only a change of frequency or start date counts, and only when the original frequency was
    ''' not NONE. End date and included-bit edits are ignored.
    ''' </summary>
    Public ReadOnly Property RangeChanged() As Boolean
        Get
            'Check if frequency changed from initial state, and if so, one of the settings has changed.
            If (origFrequency <> ScheduleFrequencies.NONE) Then
                'Check if frequency altered.
                If (Frequency <> origFrequency) Then Return True

                'Check if any entries changed.
                If (Nullable.Compare(pStartDate, origStartDate) <> 0) Then Return True
            End If

            'No critical alteration.
            Return False
        End Get
    End Property
    Public ReadOnly Property IsNone As Boolean
        Get
            'Check for empty frequency.
            Return (Frequency = ScheduleFrequencies.NONE)
        End Get
    End Property

    Default Public Property Included(index As Integer) As Boolean
        Get
            Return pIncluded(index)
        End Get
        Set(value As Boolean)
            pIncluded(index) = value
        End Set
    End Property
    Public Property Sessions As Integer
        Get
            'Check for session order.
            If (Frequency = ScheduleFrequencies.Sessions) Then
                Return pSessions
            Else
                ' Counts included dates only; excluded ones are not in List unless ShowAll is set.
                Return List.Length
            End If
        End Get
        Set(value As Integer)
            pSessions = value
        End Set
    End Property
    Public ReadOnly Property List(Optional ShowAll As Boolean = False) As objDateListItem()
        Get
            'Allocate array to hold dates.
            Dim ListDates(-1) As objDateListItem
            If (Frequency = ScheduleFrequencies.Sessions) Then
                'Reallocate array for "sessions".
                ReDim ListDates(pSessions - 1)
                For Index As Integer = 0 To pSessions - 1
                    ' Each item shares pIncluded by reference, so setting an item's Included
                    ' writes straight into this schedule.
                    ListDates(Index) = New objDateListItem(Index, "Session " & Index + 1, pIncluded)
                Next
            ElseIf Not IsNone Then
                'Reallocate array to hold all included dates (by default, all dates are included).
                ReDim ListDates(52)
                Dim nextDate As Date = StartDate
                Dim IncludedIndex As Integer = 0
                For origIndex As Integer = 0 To 1000
                    ' ShowAll lists excluded dates too. origIndex stays the bit position so each
                    ' item maps back to its own bit.
                    If (Included(origIndex) Or ShowAll) Then
                        'Add date to list.
                        ListDates(IncludedIndex) = New objDateListItem(origIndex, Formatted.AsDate(nextDate), pIncluded)
                        IncludedIndex += 1
                    End If

                    'Find next date; exit loop if exceeded last date.
                    nextDate = GetNextDate(nextDate)
                    ' The test follows the advance, so the start date is always considered even if
                    ' it is after EndDate. Example: weekly from the 1st to the 20th gives the 1st,
                    ' 8th and 15th. Attendance holds MaximumAttendance dates, so the list stops there.
                    If (nextDate.Date > EndDate.Value.Date) OrElse (origIndex >= Database_Households.MaximumAttendance - 1) Then Exit For
                Next

                'Truncate array to number loaded.
                ReDim Preserve ListDates(IncludedIndex - 1)
            End If

            'Return value.
            Return ListDates
        End Get
    End Property
    Public Function DatesList() As String()
        'Create copy of list with only dates in string format.
        Dim NumList As objDateListItem() = List
        Dim DatesOnly(0 To NumList.Length - 1) As String
        For Index As Integer = 0 To NumList.Length - 1
            DatesOnly(Index) = NumList.GetValue(Index).ToString
        Next

        Return DatesOnly
    End Function
    Public Sub SetAllIncluded()
        'Set all dates as included.
        pIncluded.SetAll(True)
    End Sub
    Public Sub LoadIncluded(IncludedValues As BitArray)
        'Set all dates as included.
        pIncluded = IncludedValues
    End Sub
    Private Function GetNextDate(ThisDate As Date) As Date
        'Select calculation based on frequency.
        Select Case Frequency
            ' Friday and Saturday jump to Monday. Other days fall through to +1 day, so Sunday
            ' goes to Monday.
            Case ScheduleFrequencies.Weekdays
                'Calculate date for business days (skip weekend).
                Select Case ThisDate.DayOfWeek
                    Case DayOfWeek.Friday
                        'Add two weekend days.
                        Return ThisDate.AddDays(3)

                    Case DayOfWeek.Saturday
                        'Add weekend day.
                        Return ThisDate.AddDays(2)
                End Select

            Case ScheduleFrequencies.Weekly
                'Add standard weekly addition.
                Return ThisDate.AddDays(7)

            Case ScheduleFrequencies.Monthly
                'Calculate date one month later than given date.
                'Target day in month based on schedules start date: 1st - 28th.
                Dim weekOfMonth = CInt(Utilities.min(Int((StartDate.Value.Day - 1) / 7), 3))
                Dim monthlyDate As Date = DateSerial(ThisDate.Year, ThisDate.Month, 1).AddMonths(1).AddDays(weekOfMonth * 7)

                'Check for schedules start day adjustment within week.
                Dim dayOffset As Integer = StartDate.Value.DayOfWeek - monthlyDate.DayOfWeek
                If (dayOffset < 0) Then dayOffset += 7

                Return monthlyDate.AddDays(dayOffset)
        End Select

        'No adjustment needed: move to next day.
        Return ThisDate.AddDays(1)
    End Function
    Public Sub Refresh()
        'Refresh original values for comparison tests.
        origFrequency = Frequency
        origStartDate = pStartDate
        origEndDate = pEndDate
        ' Cloned so later bit edits do not alter the snapshot.
        origIncluded = pIncluded.Clone
        ' Uses the property, so for dated frequencies the snapshot holds the included-date count.
        origSessions = Sessions
        origPSessions = pSessions
    End Sub
    Public Sub Reset()
        'Reset current values to original values.
        Frequency = origFrequency
        pStartDate = origStartDate
        pEndDate = origEndDate
        pIncluded = origIncluded.Clone
        ' Restores the stored field, not the Sessions property, which is a date count for dated
        ' frequencies.
        pSessions = origPSessions
    End Sub
    Public Function Copy() As objSchedule
        'Create copy of entity.
        Dim newObject As objSchedule = Me.MemberwiseClone

        'Fix array copy to reference new entry.
        newObject.LoadIncluded(pIncluded.Clone)
        Return newObject
    End Function
    ''' <summary>
    ''' Does not refresh the destination, so the destination reports Changed against its own
    ''' original values.
    ''' </summary>
    Public Sub CopyTo(DestSchedule As objSchedule)
        'Set values to include refresh.
        With DestSchedule
            .Frequency = Me.Frequency
            ' Copies the raw fields so unset dates stay unset instead of becoming today.
            .StartDate = pStartDate
            .EndDate = pEndDate
            .LoadIncluded(pIncluded.Clone)
            .Sessions = pSessions
        End With
    End Sub
    Public Function ShortDisplay() As String
        'Select format based on frequency.
        Select Case Frequency
            Case ScheduleFrequencies.NONE
                'No schedule.
                Return "No schedule"

            Case ScheduleFrequencies.Sessions
                'Display number of sessions.
                Return Sessions & " sessions"

            Case Else
                'Display dates.
                Return Formatted.AsDate(StartDate) & "-" & Formatted.AsDate(EndDate)

        End Select
    End Function
    Public Function LongDisplay() As String
        'Select format based on frequency.
        Select Case Frequency
            Case ScheduleFrequencies.NONE, ScheduleFrequencies.Sessions
                'Return standard short display.
                Return ShortDisplay()

            Case Else
                'Append start and end dates to long display.
                Return System.Enum.GetName(GetType(ScheduleFrequencies), Frequency) & " " &
                    Formatted.AsDate(StartDate) & " to " & Formatted.AsDate(EndDate)

        End Select
    End Function
    Public Sub LoadSchedule(ByRef DBentry As DatabaseEntryCollection)
        'Retrieve information from database that is common to all.
        Frequency = Value.ToInteger(DBentry("frequency"))
        StartDate = Value.ToDate(DBentry("startdate"))
        EndDate = Value.ToDate(DBentry("enddate"))
        ' Replaces the bit array outright; its length comes from the stored hex, not a fixed 52.
        pIncluded = Value.HexToBitArray(DBentry("included"))
        Sessions = Value.ToInteger(DBentry("sessions"))

        'No alterations: refresh original values for comparison.
        Refresh()
    End Sub
    Public Sub SaveSchedule(ByRef DBentry As DatabaseEntryCollection)
        'Check for no schedule.
        If IsNone Then
            'Load empty values.
            StartDate = Nothing
            EndDate = Nothing
            pIncluded.SetAll(False)
            Included(0) = True
            Sessions = 1
        End If

        'Save information into database.
        With DBentry
            .Add("frequency", CInt(Frequency))
            .Add("startdate", Formatted.AsDateShort(pStartDate))
            .Add("enddate", Formatted.AsDateShort(pEndDate))
            .Add("included", Formatted.AsHex(pIncluded))
            ' Stores the field, not the Sessions property, so dated frequencies save pSessions
            ' rather than the date count.
            .Add("sessions", Formatted.AsNumberBz(pSessions))
        End With

        'No alterations: refresh original values for comparison.
        Refresh()
    End Sub

End Class
''' <summary>
''' List entry bound to its schedule's bit array. Index is the bit position, not the position in the
''' list.
''' </summary>
Public Class objDateListItem
    Public Index As Integer
    Public Display As String

    Private pIncludedArray As BitArray

    Public Sub New(ThisIndex As Integer, ThisDisplay As String, ThisIncludedArray As BitArray)
        'Load values.
        Index = ThisIndex
        Display = ThisDisplay

        pIncludedArray = ThisIncludedArray
    End Sub
    Public Property Included As Boolean
        Get
            Return pIncludedArray(Index)
        End Get
        Set(value As Boolean)
            'Load value into original array.
            pIncludedArray(Index) = value
        End Set
    End Property
    Public Overrides Function ToString() As String
        'Check inclusion state.
        If Included Then
            'Display standard entry.
            Return Display
        Else
            'Display with "REMOVED" flag.
            Return Display & " (removed)"
        End If
    End Function
End Class
