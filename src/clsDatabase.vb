Option Compare Text

Imports Google.Apis.Sheets.v4

''' <summary>
''' Keys are field names. The dictionary uses the default comparer, so key lookups are
''' case-sensitive even though Option Compare Text makes = and &lt;&gt; on values in this file
''' ignore case.
''' </summary>
Public Class DatabaseEntryCollection
    Inherits Dictionary(Of String, String)


End Class


''' <summary>
''' Sorting reads the shared SortParameters, so they must be set before each sort. List.Sort with no
''' comparer uses CompareTo, not Compare.
''' </summary>
Public Class BaseDatabaseRecord
    Implements IComparer(Of BaseDatabaseRecord), IComparable(Of BaseDatabaseRecord)

    'This class holds the record number and field values for a record
    Public Number As Integer = 0 'database record number or 0 if not in database
    Public DBinstance As DatabaseInstance = Nothing 'instance for database associated with this record
    Public Entry As DatabaseEntryCollection = Nothing 'entry values in the order associated with the database record fields

    Public Sub New(rNumber As Integer, rDB As DatabaseInstance, rEntry As DatabaseEntryCollection)
        Number = rNumber
        DBinstance = rDB
        Entry = rEntry

    End Sub

    ''' <summary>
    ''' Always compares the sort field as strings in ascending order, without reading SORTTYPE or
    ''' SORTREVERSE.
    ''' </summary>
    Public Function Compare(x As BaseDatabaseRecord, y As BaseDatabaseRecord) As Integer Implements IComparer(Of BaseDatabaseRecord).Compare
        ' String.CompareTo is culture-aware and case-sensitive, and Option Compare Text does not
        ' apply to it. A record without SORTFIELD throws KeyNotFoundException.
        Return x.Entry(SortParameters.SORTFIELD).CompareTo(y.Entry(SortParameters.SORTFIELD))
    End Function

    Public Function CompareTo(x As BaseDatabaseRecord) As Integer Implements IComparable(Of BaseDatabaseRecord).CompareTo
        Select Case SortParameters.SORTTYPE
            Case SortParameters.SORTTYPE_STRING
                ' Reverse order swaps the operands instead of negating the result.
                If SortParameters.SORTREVERSE Then
                    Return x.Entry(SortParameters.SORTFIELD).CompareTo(Entry(SortParameters.SORTFIELD))
                Else
                    Return Entry(SortParameters.SORTFIELD).CompareTo(x.Entry(SortParameters.SORTFIELD))
                End If
            ' Orders by numeric value, so "9" comes before "10" here, while the string sort puts
            ' "10" first.
            Case SortParameters.SORTTYPE_INTEGER
                If SortParameters.SORTREVERSE Then
                    Return Value.ToInteger(x.Entry(SortParameters.SORTFIELD)).CompareTo(Value.ToInteger(Entry(SortParameters.SORTFIELD)))
                Else
                    Return Value.ToInteger(Entry(SortParameters.SORTFIELD)).CompareTo(Value.ToInteger(x.Entry(SortParameters.SORTFIELD)))
                End If
            Case Else
                Return 0
        End Select

    End Function
End Class

''' <summary>
''' These values are shared by every database instance and every sort. Whichever caller set them
''' last decides how the next sort compares records.
''' </summary>
Public NotInheritable Class SortParameters
    Public Shared SORTFIELD As String 'database field name ("entry key value")
    Public Shared SORTTYPE As Integer
    Public Const SORTTYPE_STRING As Integer = 0
    Public Const SORTTYPE_INTEGER As Integer = 1
    Public Const SORTTYPE_DATE As Integer = 2
    Public Shared SORTREVERSE As Boolean 'sort in Z..A or largest to smalllest 

End Class


''' <summary>
''' A subclass supplies SaveToEntry. DBinstance must be set through SetDB or LoadFromEntry before
''' SaveToDatabase runs.
''' </summary>
Public MustInherit Class DatabaseEntry
        Public RecordNumber As Integer = 0 'database record number, or 0 if entry is a new one
        Protected DBinstance As DatabaseInstance = Nothing 'if loaded from or associated with a database 
        Protected WriteError As Boolean = False 'warn about save failure once
        Protected LoadedEntry As DatabaseEntryCollection = Nothing  'store loaded entry items for later use (ignoring updated information since last read)
        Public ReadOnly Property IsNew As Boolean
        Get
            Return (RecordNumber = 0)
        End Get
        End Property
    'Should be overriden by each database entry class in order to save specific values
    'Convert all of the values in this entry into a DictionaryEntry List
    Protected MustOverride Function SaveToEntry() As DatabaseEntryCollection

        ''' <summary>
        ''' Returns the entry as last loaded or saved, not values changed in the object since then.
        ''' It is Nothing until one of those happens.
        ''' </summary>
        Public ReadOnly Property RecordFields() As DatabaseEntryCollection
            Get
                Return LoadedEntry
            End Get
        End Property

        Public Sub SetDB(DB As DatabaseInstance)
            DBinstance = DB
        End Sub

        'NOTE THAT DUE TO TEMPORARY FIELDS IN THE CLASS  CAN ONLY SAVE TO DATABASE NOT CONSTRUCT
        Protected Overridable ReadOnly Property DatabaseQuery() As String
            Get
                ' An empty string makes conflict resolution find the record by its number. An
                ' override returning a field name makes it look for the record whose value in that
                ' field equals the saved one, and exactly one record must match.
                DatabaseQuery = ""
            End Get
        End Property


        'LoadFromEntry
        'This function allows an existing entry to be loaded into a database entry class
        'This version will serve for most cases.  Each database entry should override as needed
        Protected Overridable Sub LoadFromEntry(DBrecord As BaseDatabaseRecord)
        ' The entry dictionary is shared with the record by reference, so a change to one shows in
        ' the other.
        With DBrecord
            DBinstance = .DBinstance
            RecordNumber = .Number
            LoadedEntry = .Entry
        End With
        WriteError = False
        End Sub

        Protected Sub SaveToDatabase()
            If RecordNumber = 0 Then
                LoadedEntry = SaveToEntry()
                RecordNumber = DBinstance.AddRecord(LoadedEntry)
                WriteError = False
            Else
                ' After a conflict the returned record can carry another row number and merged
                ' values, so both are taken from it rather than from what was sent.
                With DBinstance.WriteRecord(RecordNumber, SaveToEntry(), DatabaseQuery)
                    RecordNumber = .Number
                    LoadedEntry = .Entry
                End With
                WriteError = False
            End If
        End Sub

    End Class
''' <summary>
''' The cache is discarded after a write or delete made here, and whenever the worksheet's
''' LocalVersion is newer than the version the cache was read at.
''' </summary>
Public Class DatabaseInstance
    Implements IDisposable

    'Database Table Instance to track an instantiated database
    '1. Resolve conflicting writes to the same record
    '2. Provide access to database records as DictionaryEntries
    '3. Operations shared by constructing and destruction

    Private LoadedVersion As Long? 'version when database was loaded (use to syncrhonize changes to database) - only if records read from database
    Private GWorksheet As GoogleWorksheet 'worksheet this database is associated with
    Private pLoaded As Boolean = False 'true if records have been loaded from the processor
    Private disposed As Boolean = False 'to determine if disposed has already been called
    Private pRecords As List(Of BaseDatabaseRecord) = Nothing 'stores the records loaded from the Google Worksheet (0 based counting)
    Private pQUERYFIELD As String 'used to select records from the database
    Private pQUERYVALUE As String 'used to select records from the database
    Private pQUERYMATCH As Boolean 'used to select records from the database

    'Implement IDisposable.
    'Do not make this method virtual.
    'A derived class should not be able to override this method. (This is public given the interface)
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' This object will be cleaned up by the Dispose method.
        ' Therefore, you should call GC.SupressFinalize to
        ' take this object off the finalization queue
        ' and prevent finalization code for this object
        ' from executing a second time.
        GC.SuppressFinalize(Me)
    End Sub

    'Dispose(bool disposing) executes in two distinct scenarios.
    'If disposing equals true, the method has been called directly
    'or indirectly by a user's code. Managed and unmanaged resources
    'can be disposed.
    'If disposing equals false, the method has been called by the
    'runtime from inside the finalizer and you should not reference (access)
    'other managed objects, as they already have been garbage collected.
    'Do not make this method Overridable (virtual) because a derived
    'class should not be able to override this method.
    Private Sub Dispose(ByVal disposing As Boolean)
        ' Check to see if Dispose has already been called.
        If Not Me.disposed Then
            ' If disposing equals true, dispose all managed
            ' and unmanaged resources.
            If disposing Then
                ' Dispose managed resources.
                Try
                Catch
                Finally
                    pRecords = Nothing
                End Try

            End If


            ' Note disposing has been done.
            disposed = True

        End If
    End Sub

    Public Sub New(ws As GoogleWorksheet)
        GWorksheet = ws
    End Sub

    'The name of the database is the name of the worksheet on which is is constructed
    Public ReadOnly Property Name() As String
        Get
            Name = GWorksheet.Name
        End Get
    End Property

    'Records ----------------------------------------------------------------
    Public ReadOnly Property RecordsCount() As Integer
        Get
            Return Records.Count
        End Get
    End Property

    'ReadRecord
    Default Public ReadOnly Property Record(recordNum As Integer) As BaseDatabaseRecord
        Get
            If Not Loaded Then LoadRecords() 'loads records into Records array
            ' Record numbers start at 1. Zero or a negative number passes this check and is
            ' rejected by the list indexer instead.
            If recordNum > pRecords.Count Then
                Throw New ArgumentOutOfRangeException("DatabaseInstance.ReadRecord:" & GWorksheet.Name & " " & recordNum)
            End If
            Return pRecords(recordNum - 1) '0 based array
        End Get
    End Property

    'Determine If we need to reload to get the latest copy
    Public ReadOnly Property NeedToReload() As Boolean
        Get
            ' Both versions known: reload when the cache is older. Worksheet versioned but nothing
            ' loaded: reload. Worksheet without a version: never reload.
            If LoadedVersion.HasValue And GWorksheet.LocalVersion.HasValue Then
                Return LoadedVersion < GWorksheet.LocalVersion
            ElseIf GWorksheet.LocalVersion.HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    'Begin and end bulk update cycles
    Public Sub BeginUpdate()
        GWorksheet.BeginUpdate()
    End Sub
    Public Sub EndUpdate()
        GWorksheet.EndUpdate()
    End Sub

    'reset values
    Private Sub ResetUpdated()
        pRecords = Nothing
        Loaded = False '(must reload and conflict test after any change)
    End Sub

    Private Property Loaded() As Boolean
        Get
            ' Reports unloaded as soon as the worksheet version moves past the cached one, so
            ' every reader refreshes without being told.
            Return pLoaded And Not NeedToReload
        End Get
        Set(value As Boolean)
            pLoaded = value
        End Set
    End Property

    Private Sub LoadRecords()
        ' Cleared first so that a read failing partway leaves the instance unloaded, and the next
        ' access starts over.
        Loaded = False
        If pRecords IsNot Nothing Then pRecords = Nothing
        pRecords = New List(Of BaseDatabaseRecord)
        For Ctr As Integer = 1 To GWorksheet.RecordsCount
            pRecords.Add(New BaseDatabaseRecord(Ctr, Me, GWorksheet.ReadRecord(Ctr)))
        Next
        LoadedVersion = GWorksheet.LocalVersion
        Loaded = True
    End Sub

    'Sort the records based upon a particular field
    Public Function Records() As List(Of BaseDatabaseRecord)
        ' Returns the cached list itself, so a caller that changes it changes the cache.
        If Not Loaded Then LoadRecords() 'loads records into Records array
        Return pRecords
    End Function

    Public Function Records(sortField As String, Optional sortType As Integer = SortParameters.SORTTYPE_STRING, Optional sortReverse As Boolean = False) As List(Of BaseDatabaseRecord)
        If Not Loaded Then LoadRecords() 'loads records into Records array
        SortParameters.SORTFIELD = sortField
        SortParameters.SORTTYPE = sortType
        SortParameters.SORTREVERSE = sortReverse
        ' Sorts the cached list in place. Until the next reload, Record(n) returns the nth record
        ' in sort order, while BaseDatabaseRecord.Number still holds the row.
        pRecords.Sort()
        Return pRecords
    End Function

    Public Function RecordsByQuery(queryField As String, queryValue As String, Optional queryMatch As Boolean = True) As List(Of BaseDatabaseRecord)
        If Not Loaded Then LoadRecords() 'loads records into Records array
        pQUERYFIELD = queryField
        pQUERYVALUE = queryValue
        pQUERYMATCH = queryMatch
        ' FindAll returns a new list holding the same record objects, so the cache order is
        ' untouched.
        Dim Recs As List(Of BaseDatabaseRecord) = pRecords.FindAll(AddressOf FindByQuery)
        Return Recs
    End Function

    Public Function RecordsByQuery(queryField As String, queryValue As String, sortField As String, Optional queryMatch As Boolean = True, Optional sortType As Integer = SortParameters.SORTTYPE_STRING, Optional sortReverse As Boolean = False) As List(Of BaseDatabaseRecord)
        If Not Loaded Then LoadRecords() 'loads records into Records array
        pQUERYFIELD = queryField
        pQUERYVALUE = queryValue
        pQUERYMATCH = queryMatch
        SortParameters.SORTFIELD = sortField
        SortParameters.SORTTYPE = sortType
        SortParameters.SORTREVERSE = sortReverse
        Dim Recs As List(Of BaseDatabaseRecord) = pRecords.FindAll(AddressOf FindByQuery)
        Recs.Sort()
        Return Recs
    End Function

    Private Function FindByQuery(REC As BaseDatabaseRecord) As Boolean
        ' Under Option Compare Text this match ignores case, so "Smith" matches "SMITH". With
        ' queryMatch False, records whose value differs are returned. A record lacking the field
        ' throws KeyNotFoundException.
        Return (REC.Entry(pQUERYFIELD) = pQUERYVALUE) = pQUERYMATCH
    End Function

    'WriteRecord --------------------------------------------------------------------
    'Checks for change conflicts and returns final resolution
    Public Function WriteRecord(recordNum As Integer, values As DatabaseEntryCollection, Optional queryField As String = "") As BaseDatabaseRecord
        Dim REC As BaseDatabaseRecord
        If Not NeedToReload() Then
            'simple write since no updates since read
            GWorksheet.WriteRecord(recordNum, values)
            REC = New BaseDatabaseRecord(recordNum, Me, values)
        Else
            REC = ResolveRecordConflict(recordNum, values, queryField)
            ' Writes to the row the resolved record came from, which can differ from recordNum
            ' when it was found by query.
            GWorksheet.WriteRecord(REC.Number, REC.Entry)
        End If
        ' The cached record objects no longer match the worksheet, so the next read reloads them.
        ResetUpdated()
        Return REC

    End Function

    'Add a completely new record and return the record number
    Public Function AddRecord(values As DatabaseEntryCollection) As Integer
        ' Unlike WriteRecord and DeleteRecord, this leaves the cache in place. It is refreshed
        ' only once the worksheet's LocalVersion passes LoadedVersion.
        AddRecord = GWorksheet.AddRecord(values)
    End Function

    'delete a record and move remaining records up

    Public Sub DeleteRecord(recordNum As Integer)
        ' Record numbers that other objects hold for later rows are not adjusted here.
        GWorksheet.DeleteRecord(recordNum)
        ResetUpdated()
    End Sub


    'Column & Cell operations
    'read all values within a specified column
    Public Function ReadColumn(col As UInteger) As String()
        ' Marks the cache current at this version without rereading the records, so an existing
        ' cached list is kept on the next access.
        LoadedVersion = GWorksheet.LocalVersion
        Loaded = (pRecords IsNot Nothing) 'We are considering these values latest version so prevent reload of these values
        Return GWorksheet.ReadColumn(col)
    End Function

    Public Sub WriteColumn(col As UInteger, values As String())
        GWorksheet.WriteColumn(col, values)
    End Sub

    'Single cell values
    Public Function ReadCell(row As UInteger, col As UInteger) As String
        LoadedVersion = GWorksheet.LocalVersion
        Loaded = (pRecords IsNot Nothing) 'We are considering these values latest version so prevent reload of these values
        Return GWorksheet.ReadCell(row, col)

    End Function

    Public Sub WriteCell(row As UInteger, col As UInteger, value As String)
        GWorksheet.WriteCell(row, col, value)
    End Sub

    'Resolve conflicting writes to individual database records-----------------------------------------------------------
    Private Function ResolveRecordConflict(recordNum As Integer, values As DatabaseEntryCollection, queryField As String) As BaseDatabaseRecord

        'if no queryField, can simply check against the record and see if updated or not

        'Start with updated information - which we are assuming is the latest
        Dim Rec As BaseDatabaseRecord

        'Obtained the latest record with this name 
        If queryField.Length > 0 Then
            ' NeedToReload was true, so this query reloads first and searches the latest data.
            ' values must contain queryField, or this throws KeyNotFoundException.
            Dim Recs As List(Of BaseDatabaseRecord) = RecordsByQuery(queryField, values(queryField), True)
            ' No match means the row was deleted or its key field changed. More than one means the
            ' key is not unique.
            If Recs.Count <> 1 Then Throw New ApplicationException("DatabaseInstance.ResolveRecordConflict(recordscount<>1):" & GWorksheet.Name & ":" & ToString())
            Rec = Recs(0)
        Else
            ' Found by position, so a row deleted above it since loading makes this a different
            ' record.
            Rec = Record(recordNum)
        End If

        Dim NewEntry As New DatabaseEntryCollection
        'Now compare values to the information that was updated
        For Each Item In values
            ' <> ignores case here. Our value is kept wherever it differs. Where it matches, the
            ' latest text is kept, so "smith" against a stored "Smith" writes "Smith". Fields
            ' present only in the latest record are left out of the new entry.
            If Item.Value <> Rec.Entry(Item.Key) Then
                NewEntry.Add(Item.Key, Item.Value)
            Else   '(store the latest value over writing the previous one)
                NewEntry.Add(Item.Key, Rec.Entry(Item.Key))
            End If
        Next
        'Check the updated record
        Rec.Entry = NewEntry
        Return Rec
    End Function

End Class
