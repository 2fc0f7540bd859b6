Option Compare Text

''' <summary>
''' Caches active and inactive organizations from the "Organizations" worksheet in separate
''' collections keyed by RecordID, each loaded on first access.
''' </summary>
Public Class Database_Organizations
Implements IDisposable

    '''<summary>
    '''Master organization database.
    '''</summary>

    Public Class OrganizationTypes
        Public Const ORGANIZATION = "ORG"
        Public Const NONPROFIT = "NON"
        Public Const ADJUNCT = "ADJ"
        Public Const INTERNAL = "INT"
        Public Const INDIVIDUAL = "IND"
    End Class
    ''' <summary>
    ''' Shared by all instances and filled by Initialize; objOrganization.OrganizationTypeName
    ''' searches it and takes the first matching key.
    ''' </summary>
    Public Shared OrganizationTypeNames As New ArrayList

    Public Const StatusActive = "A"
    Public Const StatusInactive = "I"
    Public Const StatusDeleted = "D"
    Public Const OrgRecordIDFlag = "*"
    ''' <summary>
    ''' AssignRecordID takes at most MaxIDLength - 2 characters of the name before adding the flag.
    ''' </summary>
    Public Const MaxIDLength = 15

    Private OrganizationsDB As DatabaseInstance

    Private pRecords As Collection = Nothing
    Private pInactiveRecords As Collection = Nothing
    Private SelectedRecordID As String = ""

    Private disposed As Boolean = False

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Private Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposed Then
            If disposing Then
                Try
                    If OrganizationsDB IsNot Nothing Then OrganizationsDB.Dispose()
                Catch
                    'do nothing
                Finally
                    OrganizationsDB = Nothing
                End Try
            End If
            ' Note that this is not thread safe.
            disposed = True
        End If
    End Sub

    ''' <summary>
    ''' Must run before any record access, because CheckVersionControl uses OrganizationsDB without
    ''' a Nothing test.
    ''' </summary>
    Public Function Initialize(DatabaseFile As GoogleSpreadsheet) As Boolean
        OrganizationsDB = New DatabaseInstance(DatabaseFile.AccessWorksheet("Organizations", False, False))

        With OrganizationTypeNames
            .Add(New objKeyEntry("Organization", OrganizationTypes.ORGANIZATION))
            .Add(New objKeyEntry("Non-Profit", OrganizationTypes.NONPROFIT))
            .Add(New objKeyEntry("Adjunct", OrganizationTypes.ADJUNCT))
            .Add(New objKeyEntry("Internal", OrganizationTypes.INTERNAL))
            .Add(New objKeyEntry("Individual", OrganizationTypes.INDIVIDUAL))
        End With

        Return (OrganizationsDB IsNot Nothing)
    End Function

    Default Public ReadOnly Property Record(indexval) As objOrganization
        Get
            'Return System.Object entity.
            Return Records(indexval)
        End Get
    End Property
    Public ReadOnly Property RecordExists(RecordID As String) As Boolean
        Get
            'Return result of inquiry.
            Return Records.Contains(RecordID)
        End Get
    End Property
    Public ReadOnly Property Count() As Integer
        Get
            'Return number of records in collection.
            Return Records.Count
        End Get
    End Property
    Public ReadOnly Property Records() As Collection
        Get
            ' Runs before the Nothing test so a pending reload clears the cache and it is rebuilt
            ' on this same access.
            CheckVersionControl()

            'Reload collection on first access.
            If pRecords Is Nothing Then
                pRecords = New Collection

                'Load records.
                LoadOrganizations(pRecords)
            End If

            'Return populated collection.
            Return pRecords
        End Get
    End Property
    Public ReadOnly Property InactiveRecords() As Collection
        Get
            CheckVersionControl()

            If pInactiveRecords Is Nothing Then
                pInactiveRecords = New Collection

                'Load records.
                LoadOrganizations(pInactiveRecords, StatusInactive)
            End If

            'Return populated collection.
            Return pInactiveRecords
        End Get
    End Property
    Public ReadOnly Property InactiveCount() As Integer
        Get
            'Return number of records in collection.
            Return InactiveRecords.Count
        End Get
    End Property
    Public ReadOnly Property LookupList() As String()
        Get
            'Create array to hold display strings.
            Return GetLookupList(Records)
        End Get
    End Property
    Public ReadOnly Property InactiveLookupList() As String()
        Get
            'Create array to hold display strings.
            Return GetLookupList(InactiveRecords)
        End Get
    End Property
    Private Function GetLookupList(recordscoll As Collection) As String()
        'Create array to hold display strings.
        Dim SelectAccts() As String = Nothing

        'Ensure at least one entry.
        With recordscoll
            ' An empty collection returns Nothing rather than a zero-length array, so callers must
            ' test for Nothing.
            If (.Count > 0) Then
                'Resize holding array to contain all entries.
                ReDim SelectAccts(.Count - 1)

                'Load entries into list.
                For Index = 1 To .Count
                    ' Collection items are 1-based while the array is 0-based.
                    SelectAccts(Index - 1) = .Item(Index).LookupName
                Next
            End If
        End With

        'Return array.
        Return SelectAccts
    End Function
    ''' <summary>
    ''' Returns the 1-based position, or 0 when no record matches, because the loop leaves Index at
    ''' Count + 1 if it never exits early.
    ''' </summary>
    Public Function GetIndex(FindRecordID As String) As Integer
        With Records
            'Find record by key.
            Dim Index As Integer
            For Index = 1 To .Count
                If (.Item(Index).RecordID = FindRecordID) Then Exit For
            Next

            'Return index.
            Return IIf(Index <= .Count, Index, 0)
        End With
    End Function
    Public Function GetRecord(key As String) As objOrganization
        'Check if key exists.
        If Records.Contains(key) Then
            'Load record.
            Return Records(key)
        Else
            'Return empty value.
            Return Nothing
        End If
    End Function
    Public Function AddOrganization() As objOrganization
        'Create record object.
        Dim thisOrganization = New objOrganization(OrganizationsDB)
        ' Keyed by RecordID so RecordExists and GetRecord can find it; Collection.Add raises an
        ' error if that key is already present.
        Records.Add(thisOrganization, thisOrganization.RecordID)

        Return thisOrganization
    End Function

    ''' <summary>
    ''' Example: "Youth Choir Outreach" becomes "*Youth Choir O"; if that is taken, "*Youth Choir
    ''' O1", then "...2", and so on. Trim runs after Left, so a cut ending in a space loses it.
    ''' </summary>
    Public Function AssignRecordID(OrgName As String) As String
        'Create partial new session ID from organization name.
        Dim BaseSessionID As String = OrgRecordIDFlag & Trim(Left(OrgName, MaxIDLength - 2))

        'Check if record ID exists.
        Dim NewRecordID As String = BaseSessionID
        For UniquifyID As Integer = 1 To 99
            If OrganizationsDB.RecordsByQuery("recordid", NewRecordID, True).Count = 0 Then
                'Success: stop checking.
                Exit For
            End If

            'Combination already exists: try again with new unique ID.
            NewRecordID = BaseSessionID & UniquifyID
        Next

        'Return unique session ID.
        Return NewRecordID
    End Function
    ''' <summary>
    ''' Clears only the active cache; the inactive cache stays until the database signals a reload.
    ''' </summary>
    Public Sub ResetAllOrganizations()
        'Reset organization collections.
        pRecords = Nothing
    End Sub
    ''' <summary>
    ''' Drops both caches when the worksheet reports a reload, so the next access rereads it.
    ''' </summary>
    Private Sub CheckVersionControl()
        If OrganizationsDB.NeedToReload Then
            'Reset collections to force reload.
            pRecords = Nothing
            pInactiveRecords = Nothing
        End If
    End Sub
    Private Sub LoadOrganizations(recordscoll As Collection, Optional status As String = StatusActive)
        'Load all entries.
        With OrganizationsDB
            ' Rows come sorted by name, so appending without a position keeps the collection
            ' alphabetical.
            For Each ThisRecord In .RecordsByQuery("status", status, "name", True, 0, False)
                'Load organization into object.
                Dim thisRecord2 = New objOrganization(ThisRecord)
                With thisRecord2
                    'Check if name is anonymous.
                    If .IsAnonymous And recordscoll.Count > 0 Then
                        'Add to top of list.
                        recordscoll.Add(thisRecord2, .RecordID, 1)
                    Else
                        'Add alphabetically.
                        recordscoll.Add(thisRecord2, .RecordID)
                    End If
                End With
            Next
        End With
    End Sub

End Class
