' Links one person to an activity in one role, with start and end dates and a per-date attendance
' bitmap, and maps it to and from a database row. The first constructor builds a new active
' assignment; the second fills one from a stored row through LoadFromEntry. Remove and Delete
' change status and dates and then write back through Update, which calls SaveToDatabase.
' Reactivate only changes fields in memory and does not save.
Option Compare Text

Public Class objAssignment
    Inherits objBaseEntryWithStatus

    Public PersonID As String = ""
    Public ActivityID As String = ""
    Private pType As AssignmentTypes
    Public StartDate As Date? = Nothing
    Public EndDate As Date? = Nothing
    ''' <summary>
    ''' Holds one bit per scheduled date, indexed from 0. A new assignment starts with 52 clear
    ''' bits; loading from a row replaces this array with the one decoded from the stored hex.
    ''' </summary>
    Public Attendance As New BitArray(52)

    Public Sub New(DB As DatabaseInstance, PersonID As String, ActivityID As String, Type As AssignmentTypes, StartDate As Date)
        'Load default values.
        DBinstance = DB
        Me.PersonID = PersonID
        Me.ActivityID = ActivityID
        pType = Type
        Me.StartDate = StartDate
        IsActive = True
    End Sub
    Public Sub New(DBrecord As BaseDatabaseRecord)
        'Load values from record.
        LoadFromEntry(DBrecord)
    End Sub
    Public ReadOnly Property Key As String
        Get
            ' Joins the activity ID with the role's integer value, so activity "A12" with a type
            ' whose value is 3 gives "A12.3".
            Return ActivityID & "." & CInt(pType)
        End Get
    End Property

    Public ReadOnly Property Type As AssignmentTypes
        Get
            Return pType
        End Get
    End Property
    Public ReadOnly Property IsGroup As Boolean
        Get
            Return (pType = AssignmentTypes.GROUP)
        End Get
    End Property

    Public ReadOnly Property IsGroupLead As Boolean
        Get
            Return (pType = AssignmentTypes.GROUPLEAD)
        End Get
    End Property

    Public ReadOnly Property IsVolunteering As Boolean
        Get
            Return (pType = AssignmentTypes.VOLUNTEERING)
        End Get
    End Property

    Public ReadOnly Property IsStudent As Boolean
        Get
            Return (pType = AssignmentTypes.STUDENT)
        End Get
    End Property

    Public ReadOnly Property IsTeacher As Boolean
        Get
            Return (pType = AssignmentTypes.TEACHER)
        End Get
    End Property

    Public ReadOnly Property Attended As Boolean
        Get
            Return Not Check.IsEmpty(Attendance)
        End Get
    End Property

    ''' <summary>
    ''' Reads or writes one date's bit. An index outside the array's length throws
    ''' ArgumentOutOfRangeException from BitArray.
    ''' </summary>
    Public Property Attended(indexval As Integer) As Boolean
        Get
            Return Attendance.Get(indexval)
        End Get
        Set(value As Boolean)
            Attendance.Set(indexval, value)
        End Set
    End Property

    Default Public ReadOnly Property Item(indexval As Integer) As Boolean
        Get
            Return Attended(indexval)
        End Get
    End Property

    Public ReadOnly Property TotalAttended() As Integer
        Get
            'Sum all days attended.
            Dim sum As Integer = 0
            ' Counts the set bits, so an array with bits 0, 3 and 4 set gives 3.
            For Each wasPresent As Boolean In Attendance
                If (wasPresent) Then sum += 1
            Next

            'Return total.
            Return sum
        End Get
    End Property

    Public Sub Remove()
        'Register Inactive status and update.
        Remove(Now)
    End Sub
    ''' <summary>
    ''' Compares date parts only. With StartDate 10 March, an EndDate of 9 March deletes the
    ''' assignment, while 10 March at any hour marks it inactive. StartDate must have a value, or
    ''' .Value throws InvalidOperationException.
    ''' </summary>
    Public Sub Remove(EndDate As Date)
        'Check if end date predates start date.
        If (EndDate.Date < StartDate.Value.Date) Then
            'Delete assignment by exchanging status and updating.
            Delete(EndDate)
        Else
            'Register Inactive status and update.
            IsActive = False
            Me.EndDate = EndDate
            Update()
        End If
    End Sub
    Public Sub Delete()
        'Register Inactive status and update.
        Delete(Now)
    End Sub
    Public Sub Delete(EndDate As Date)
        'Register Inactive status and update.
        IsDeleted = True
        Me.EndDate = EndDate
        Update()
    End Sub
    Public Sub Reactivate()
        'Register Inactive status and update.
        Reactivate(Now)
    End Sub
    ''' <summary>
    ''' Resets status, start date, end date and attendance but saves nothing, so a caller must call
    ''' Update to keep the change.
    ''' </summary>
    Public Sub Reactivate(StartDate As Date)
        'Register Inactive status and update.
        IsActive = True
        Me.StartDate = StartDate
        EndDate = Nothing

        'Clear attendance.
        ClearAttendance()
    End Sub
    Public Sub ClearAttendance()
        'Remove all attendance entries.
        Attendance.SetAll(False)
    End Sub
    Public Overridable Sub Update()
        'Save to database.
        SaveToDatabase()
    End Sub

    Protected Overrides ReadOnly Property DatabaseQuery() As String
        Get
            Return ""
        End Get
    End Property

    Protected Overrides Sub LoadFromEntry(DBrecord As BaseDatabaseRecord)
        'Load values from entry object.
        MyBase.LoadFromEntry(DBrecord)
        With DBrecord
            PersonID = .Entry("personid")
            ActivityID = .Entry("activityid")
            ' The type is read as the integer that SaveToEntry writes with CInt.
            pType = Value.ToInteger(.Entry("type"))
            StartDate = Value.ToDate(.Entry("startdate"))
            EndDate = Value.ToDate(.Entry("enddate"))
            ' Reads back the hex that Formatted.AsHex writes in SaveToEntry, so the two formats
            ' must stay matched.
            Attendance = Value.HexToBitArray(.Entry("attendance"))
        End With
    End Sub
    Protected Overrides Function SaveToEntry() As DatabaseEntryCollection
        'Move values into entry object.
        SaveToEntry = MyBase.SaveToEntry

        With SaveToEntry
            .Add("personid", PersonID)
            .Add("activityid", ActivityID)
            .Add("type", CInt(Type))
            ' Dates are written with AsDateShort and read back with Value.ToDate. A missing
            ' EndDate is passed as Nothing.
            .Add("startdate", Formatted.AsDateShort(StartDate))
            .Add("enddate", Formatted.AsDateShort(EndDate))
            .Add("attendance", Formatted.AsHex(Attendance))
        End With
    End Function

End Class
