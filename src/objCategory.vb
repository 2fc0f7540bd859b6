' Defines concrete list-entry classes built on objBaseList: plain categories, groups tied to a
' category through a categoryid column, and two variants that carry a schedule. Each LoadFromEntry
' and SaveToEntry override runs its base version first and then handles its own columns. A saved
' objREClass therefore carries id, name, order, categoryid and whatever objSchedule.SaveSchedule
' adds. The DatabaseInstance constructors mark a new entry active. The record constructors fill
' the entry by calling LoadFromEntry, which dispatches to the most derived override.
Option Compare Text

Public Class objCategory
   Inherits objBaseList

   Public Sub New(DB As DatabaseInstance)
      DBinstance = DB
      IsActive = True
   End Sub

   Public Sub New(record As BaseDatabaseRecord)
      LoadFromEntry(record)
   End Sub

   Public Sub New(CategoryID As String, CategoryName As String)
      ID = CategoryID
      Name = CategoryName
   End Sub

   Public Sub Update()
      SaveToDatabase()
   End Sub

   Protected Overrides Sub LoadFromEntry(DBrecord As BaseDatabaseRecord)
      MyBase.LoadFromEntry(DBrecord)
   End Sub

   Protected Overrides Function SaveToEntry() As DatabaseEntryCollection
      Dim DBentries As DatabaseEntryCollection = MyBase.SaveToEntry()
      Return DBentries
   End Function

End Class

Public Class objBaseGroup
   Inherits objBaseList

   Public CategoryID As String = ""

   Public Sub New(DB As DatabaseInstance)
      DBinstance = DB
      IsActive = True
   End Sub

   Public Sub New(DB As DatabaseInstance, Name As String, ID As Integer)
      Me.New(DB)
      Me.Name = Name
      Me.ID = ID
   End Sub

   Public Sub New(DBrecord As BaseDatabaseRecord)
      LoadFromEntry(DBrecord)
   End Sub

   Public Sub Update()
      SaveToDatabase()
   End Sub

#Region "Private methods"

   Protected Overrides Sub LoadFromEntry(DBrecord As BaseDatabaseRecord)
      MyBase.LoadFromEntry(DBrecord)
      With DBrecord
         CategoryID = .Entry("categoryid")
      End With
   End Sub

   Protected Overrides Function SaveToEntry() As DatabaseEntryCollection
      Dim DBentries As DatabaseEntryCollection = MyBase.SaveToEntry()
      With DBentries
         .Add("categoryid", CategoryID)
      End With
      Return DBentries
   End Function

#End Region

End Class

Public Class objREClass
   Inherits objBaseGroup

   Public Schedule As objSchedule

   Public Sub New(DB As DatabaseInstance)
      MyBase.New(DB)
      Schedule = New objSchedule
   End Sub

   Public Sub New(DBrecord As BaseDatabaseRecord)
      MyBase.New(DBrecord)
   End Sub

   Public Overrides Function ToString() As String
      ' Active entries show only their name. Inactive ones get a bracketed suffix built from the
      ' schedule. For example, "Name [sessions(YYYY)]" uses the creation year when one is known,
      ' and dated schedules show start and end as abbreviated month plus four-digit year joined by
      ' a hyphen.
      If IsActive Then
         Return Name
      End If
      ' entry no longer current
      Dim Suffix As String = ""
      With Schedule
         Select Case .Frequency
            Case ScheduleFrequencies.NONE
               Suffix = "no schedule"
               If RecordCreatedDate.HasValue Then
                  Suffix &= "(" & RecordCreatedDate.Value.Year & ")"
               End If
            Case ScheduleFrequencies.Sessions
               Suffix = "sessions"
               If RecordCreatedDate.HasValue Then
                  Suffix &= "(" & RecordCreatedDate.Value.Year & ")"
               End If
            Case Else
               ' Every frequency other than NONE and Sessions reads the Value of both StartDate
               ' and EndDate, so such schedules need both dates set.
               Suffix = Format(.StartDate.Value, "MMMyyyy") & "-" & Format(.EndDate.Value, "MMMyyyy")
         End Select
      End With
      If Suffix.Length > 0 Then
         Return Name & " [" & Suffix & "]"
      End If
      Return Name
   End Function

#Region "Private methods"

   ''' <summary>
   ''' This runs while the base constructor is still executing, reached through the virtual call in
   ''' objBaseGroup's record constructor. Schedule has no initializer, so the object built here is
   ''' not replaced afterwards.
   ''' </summary>
   Protected Overrides Sub LoadFromEntry(DBrecord As BaseDatabaseRecord)
      MyBase.LoadFromEntry(DBrecord)
      Schedule = New objSchedule
      Schedule.LoadSchedule(DBrecord.Entry)
   End Sub

   Protected Overrides Function SaveToEntry() As DatabaseEntryCollection
      Dim DBentries As DatabaseEntryCollection = MyBase.SaveToEntry()
      Schedule.SaveSchedule(DBentries)
      Return DBentries
   End Function

#End Region

End Class

Public Class objClassCategory
   Inherits objCategory

   Public Schedule As objSchedule

   Public Sub New(DB As DatabaseInstance)
      MyBase.New(DB)
      Schedule = New objSchedule
   End Sub
   Public Sub New(DBrecord As BaseDatabaseRecord)
      MyBase.New(DBrecord)
   End Sub

   ''' <summary>
   ''' Same pattern as objREClass: objCategory's record constructor dispatches here, so a fresh
   ''' objSchedule is read from the same record entries.
   ''' </summary>
   Protected Overrides Sub LoadFromEntry(DBrecord as BaseDatabaseRecord)
      MyBase.LoadFromEntry(DBrecord)
      Schedule = New objSchedule
      Schedule.LoadSchedule(DBrecord.Entry)
   End Sub

   Protected Overrides Function SaveToEntry() As DatabaseEntryCollection
      Dim DBentries As DatabaseEntryCollection = MyBase.SaveToEntry()
      Schedule.SaveSchedule(DBentries)
      Return DBentries
   End Function

End Class
