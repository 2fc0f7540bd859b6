' Keeps in-memory caches of a congregation database kept as worksheets of a Google spreadsheet:
' households with their adult and child members, affiliation types, groups, classes, volunteering
' roles, their categories, per-person assignments and the pick lists. Initialize opens one
' DatabaseInstance per worksheet and fills the first caches. After that, most accessors first call
' CheckVersionControl, which rebuilds or drops any cache whose instance reports NeedToReload, and
' then load the cache lazily if it is Nothing. Add, remove and restore routines change the wrapped
' objects, call Update on them, and reset the affected caches so the next read sees the change.
' Option Compare Text makes every = and <> string comparison in this file case-insensitive.
Option Compare Text

Imports System.Collections.Generic
Imports ConstantContactBO
Imports ConstantContactUtility

''' <summary>
''' Implements IDisposable so that all the DatabaseInstance objects it opens are disposed together.
''' Initialize must run before any other member, because CheckVersionControl reads a flag on every
''' instance field.
''' </summary>
Public Class Database_Households
    Implements IDisposable

    ''' <summary>
    ''' Status codes matched against the status column of the worksheets. LoadHouseholdRecords and
    ''' LoadHouseholdMembers switch to the inactive instances only for StatusInactive; any other
    ''' value uses the active ones.
    ''' </summary>
    Public Const StatusActive As String = "A"
    Public Const StatusInactive As String = "I"
    Public Const StatusDeleted As String = "D"
    ''' <summary>
    ''' These values are passed unchanged to ListsDB.ReadColumn and WriteColumn, so each one is used
    ''' as the column index of that list in the Lists worksheet. LAST_LIST is an alias of SUPPORT,
    ''' not a column of its own.
    ''' </summary>
    Public Enum Lists As Integer
        POSITIONS = 1
        PROFESSIONS = 2
        SKILLS = 3
        INTERESTS = 4
        GROUP_CATEGORIES = 5
        SUPPORT = 6
        LAST_LIST = SUPPORT
    End Enum
    Public Const MaximumCustomAffiliationTypes As Integer = 23
    Public Const MaximumListLength As Integer = 64
    Public Const EarliestAffiliationYear As Integer = 1956
    Public Const FirstDBYear As Integer = 2005
    Public Const FirstReasonYear As Integer = 2008
    Public Const MaximumAttendance As Integer = 52
    ''' <summary>
    ''' Both arrays keep a blank entry at index 0. LoadLists overwrites element 0 of Positions, and
    ''' LoadProfessionNames lists the blank first, so index 0 can stand for no choice.
    ''' </summary>
    Public Positions As String()
    Public Professions As String()
    ''' <summary>
    ''' LoadLists replaces these with collections of objNameEntry built by ToCollection; the New
    ''' Collection here only covers access before that happens.
    ''' </summary>
    Public Interests As New Collection
    Public Skills As New Collection
    ''' <summary>
    ''' Set to True by LoadLists, UpdateList and LoadAffiliationTypes; nothing in this class sets it
    ''' back to False.
    ''' </summary>
    Public ListsUpdated As Boolean = False
    ''' <summary>
    ''' Cache of active households keyed by RecordID, in the order LoadHouseholdRecords adds them.
    ''' Nothing means the next Records access rebuilds it, and the other p-prefixed collections
    ''' below follow the same lazy pattern.
    ''' </summary>
    Private pRecords As Collection = Nothing
    ''' <summary>
    ''' One DatabaseInstance per worksheet view. Several fields open the same worksheet name
    ''' (Households twice, Individuals five times), but each is a separate instance with its own
    ''' NeedToReload flag, and CheckVersionControl tests each flag on its own.
    ''' </summary>
    Private AffiliationTypesDB, ActiveHouseholdsDB, ActiveIndividualsDB, InactiveHouseholdsDB As DatabaseInstance
    Private InactiveIndividualsDB, MiscIndividualsDB, CongregantsDB, GroupsDB, GroupCategoriesDB As DatabaseInstance
    Private ClassesDB, ClassCategoriesDB As DatabaseInstance
    Private VolunteeringDB, VolunteeringCategoriesDB As DatabaseInstance
    Private AssignmentsDB, ListsDB, FormerMembersDB As DatabaseInstance
    Private pLastPersonID As Integer = 0
    Private pInactiveRecords As Collection = Nothing
    Private pAffiliationTypes As Collection = Nothing
    Private pGroups As Collection = Nothing
    Private pGroupCategories As Collection = Nothing
    Private pClassCategories As Collection = Nothing
    Private pClasses As Collection = Nothing
    Private pVolunteering As Collection = Nothing
    Private pVolunteeringCategories As Collection = Nothing
    Private pAssignments As Collection = Nothing

    ' to detect redundant calls    
    Private disposed As Boolean = False

    ' This code added by Visual Basic to correctly implement the disposable pattern.    
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Runs the real disposal with disposing True, then tells the garbage collector that no
        ' finalizer pass is needed for this object.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Guarded by the disposed flag, so calls after the first do nothing. The instances are
    ''' disposed in declaration order inside one Try. If any Dispose throws, the exception is
    ''' swallowed and the rest of that chain is skipped, but the Finally block still sets every
    ''' field to Nothing.
    ''' </summary>
    Private Sub Dispose(disposing As Boolean)
        If Not Me.disposed Then
            ' Do the disposing here
            If disposing Then
                ' Dispose managed resources
                Try
                    If (AffiliationTypesDB IsNot Nothing) Then
                        AffiliationTypesDB.Dispose()
                    End If
                    If (ActiveHouseholdsDB IsNot Nothing) Then
                        ActiveHouseholdsDB.Dispose()
                    End If
                    If (ActiveIndividualsDB IsNot Nothing) Then
                        ActiveIndividualsDB.Dispose()
                    End If
                    If (InactiveHouseholdsDB IsNot Nothing) Then
                        InactiveHouseholdsDB.Dispose()
                    End If
                    If (InactiveIndividualsDB IsNot Nothing) Then
                        InactiveIndividualsDB.Dispose()
                    End If
                    If (MiscIndividualsDB IsNot Nothing) Then
                        MiscIndividualsDB.Dispose()
                    End If
                    If (CongregantsDB IsNot Nothing) Then
                        CongregantsDB.Dispose()
                    End If
                    If (GroupsDB IsNot Nothing) Then
                        GroupsDB.Dispose()
                    End If
                    If (GroupCategoriesDB IsNot Nothing) Then
                        GroupCategoriesDB.Dispose()
                    End If
                    If (ClassesDB IsNot Nothing) Then
                        ClassesDB.Dispose()
                    End If
                    If (ClassCategoriesDB IsNot Nothing) Then
                        ClassCategoriesDB.Dispose()
                    End If
                    If (VolunteeringDB IsNot Nothing) Then
                        VolunteeringDB.Dispose()
                    End If
                    If (VolunteeringCategoriesDB IsNot Nothing) Then
                        VolunteeringCategoriesDB.Dispose()
                    End If
                    If (AssignmentsDB IsNot Nothing) Then
                        AssignmentsDB.Dispose()
                    End If
                    If (ListsDB IsNot Nothing) Then
                        ListsDB.Dispose()
                    End If
                    If (FormerMembersDB IsNot Nothing) Then
                        FormerMembersDB.Dispose()
                    End If
                Catch
                Finally
                    AffiliationTypesDB = Nothing
                    ActiveHouseholdsDB = Nothing
                    ActiveIndividualsDB = Nothing
                    InactiveHouseholdsDB = Nothing
                    InactiveIndividualsDB = Nothing
                    MiscIndividualsDB = Nothing
                    CongregantsDB = Nothing
                    GroupsDB = Nothing
                    GroupCategoriesDB = Nothing
                    ClassesDB = Nothing
                    ClassCategoriesDB = Nothing
                    VolunteeringDB = Nothing
                    VolunteeringCategoriesDB = Nothing
                    AssignmentsDB = Nothing
                    ListsDB = Nothing
                    FormerMembersDB = Nothing
                End Try
            End If
        End If
        ' Set even when disposing is False, so a later call with True will not dispose the
        ' instances.
        Me.disposed = True
    End Sub

    ''' <summary>
    ''' Opens every worksheet as its own instance and returns False at the first one that comes back
    ''' as Nothing. Only when all exist does it fill the caches, in this order: affiliation types,
    ''' active household records, profession names, pick lists. The caches must come after the
    ''' instances because InitializeRecords and the later accessors depend on them.
    ''' </summary>
    Public Function Initialize(ByVal DatabaseFile As GoogleSpreadsheet) As Boolean
        AffiliationTypesDB = New DatabaseInstance(DatabaseFile.AccessWorksheet("AffiliationTypes", False, False))
        If (AffiliationTypesDB Is Nothing) Then
            Return False
        End If
        ActiveHouseholdsDB = New DatabaseInstance(DatabaseFile.AccessWorksheet("Households", False, False))
        If (ActiveHouseholdsDB Is Nothing) Then
            Return False
        End If
        ActiveIndividualsDB = New DatabaseInstance(DatabaseFile.AccessWorksheet("Individuals", False, False))
        If (ActiveIndividualsDB Is Nothing) Then
            Return False
        End If
        InactiveHouseholdsDB = New DatabaseInstance(DatabaseFile.AccessWorksheet("Households", False, False))
        If (InactiveHouseholdsDB Is Nothing) Then
            Return False
        End If
        InactiveIndividualsDB = New DatabaseInstance(DatabaseFile.AccessWorksheet("Individuals", False, False))
        If (InactiveIndividualsDB Is Nothing) Then
            Return False
        End If
        MiscIndividualsDB = New DatabaseInstance(DatabaseFile.AccessWorksheet("Individuals", False, False))
        If (MiscIndividualsDB Is Nothing) Then
            Return False
        End If
        CongregantsDB = New DatabaseInstance(DatabaseFile.AccessWorksheet("Individuals", False, False))
        If (CongregantsDB Is Nothing) Then
            Return False
        End If
        AssignmentsDB = New DatabaseInstance(DatabaseFile.AccessWorksheet("Assignments", False, False))
        If (AssignmentsDB Is Nothing) Then
            Return False
        End If
        ListsDB = New DatabaseInstance(DatabaseFile.AccessWorksheet("Lists", False, True))
        If (ListsDB Is Nothing) Then
            Return False
        End If
        FormerMembersDB = New DatabaseInstance(DatabaseFile.AccessWorksheet("Individuals", True, False))
        If (FormerMembersDB Is Nothing) Then
            Return False
        End If
        GroupsDB = New DatabaseInstance(DatabaseFile.AccessWorksheet("Groups", True, False))
        If (GroupsDB Is Nothing) Then
            Return False
        End If
        GroupCategoriesDB = New DatabaseInstance(DatabaseFile.AccessWorksheet("GroupCategories", True, False))
        If (GroupCategoriesDB Is Nothing) Then
            Return False
        End If
        ClassesDB = New DatabaseInstance(DatabaseFile.AccessWorksheet("Classes", True, False))
        If (ClassesDB Is Nothing) Then
            Return False
        End If
        ClassCategoriesDB = New DatabaseInstance(DatabaseFile.AccessWorksheet("ClassCategories", True, False))
        If (ClassCategoriesDB Is Nothing) Then
            Return False
        End If
        VolunteeringDB = New DatabaseInstance(DatabaseFile.AccessWorksheet("Volunteering", True, False))
        If (VolunteeringDB Is Nothing) Then
            Return False
        End If
        VolunteeringCategoriesDB = New DatabaseInstance(DatabaseFile.AccessWorksheet("VolunteeringCategories", True, False))
        If (VolunteeringCategoriesDB Is Nothing) Then
            Return False
        End If
        LoadAffiliationTypes()
        InitializeRecords()
        LoadProfessionNames()
        LoadLists()
        Return True
    End Function


    ' Affiliation Types routines

    ' key to AffiliationTypeName list ... returns name of specified Affiliation Type ID
    Default Public ReadOnly Property AffiliationTypeName(ByVal AffiliationTypeID As String) As String
        Get
            Dim AT As objAffiliationType

            ' This is the default property, so db("M") returns "Member". Contains is tested before
            ' Item, so an unknown ID yields an empty string instead of an error from
            ' Collection.Item.
            If AffiliationTypes.Contains(AffiliationTypeID) Then
                AT = AffiliationTypes(AffiliationTypeID)
                Return AT.Name
            Else
                Return ""
            End If
        End Get
    End Property

    Public Function AffiliationTypes() As Collection
        ' CheckVersionControl may already have reloaded the types here. The Nothing test covers
        ' the case where no load has happened yet.
        CheckVersionControl()
        If pAffiliationTypes Is Nothing Then
            LoadAffiliationTypes()
        End If
        Return pAffiliationTypes
    End Function

    Public ReadOnly Property AffiliationTypesOrderedList As String
        Get
            Dim AT As objAffiliationType
            Dim orderedlist As String = ""

            ' Joins the IDs with no separator, in cache order: built-in M first, then the active
            ' worksheet types by their order column, then Y and C. With worksheet types F and S
            ' the result is MFSYC.
            For Each AT In AffiliationTypes()
                orderedlist &= AT.ID
            Next

            Return orderedlist
        End Get
    End Property

    Public ReadOnly Property AffiliationTypesKey As String
        Get
            Dim AT As objAffiliationType
            Dim key As String = ""

            For Each AT In AffiliationTypes()
                ' The separator is added only once key is non-empty, giving for example "M=Member,
                ' F=Friend, Y=Youth, C=Child".
                key &= IIf(key.Length > 0, ", ", "") & AT.ID & "=" & AT.Name
            Next

            Return key
        End Get
    End Property


    ' Household information routines

    ' key to Records list ... returns link to specified database record
    Public ReadOnly Property Record(ByVal indexval) As objHousehold
        Get
            ' indexval has no declared type, so a String is treated as a RecordID key and an
            ' Integer as a 1-based position. A missing key or an out-of-range position makes
            ' Collection.Item raise an error.
            Return Records(indexval)
        End Get
    End Property
    Public ReadOnly Property RecordExists(ByVal RecordID As String) As Boolean
        Get
            Return Records.Contains(RecordID)
        End Get
    End Property

    ' increments Records list if needed
    Public ReadOnly Property Records As Collection
        Get
            ' Reading through this property rather than pRecords runs CheckVersionControl first.
            ' After any active household or individual instance reports a reload, callers
            ' therefore get a rebuilt list.
            CheckVersionControl()
            If pRecords Is Nothing Then
                InitializeRecords()
            End If
            Return pRecords
        End Get
    End Property

    ' number of members in Records list
    Public ReadOnly Property Count As Integer
        Get
            Return Records.Count
        End Get
    End Property

    ' list of (deleted) inactive households
    Public ReadOnly Property InactiveRecords() As Collection
        Get
            ' Built on first access with StatusInactive, which makes LoadHouseholdRecords read the
            ' inactive instances. CheckVersionControl and ResetAllHouseholds set it back to
            ' Nothing to force the next rebuild.
            CheckVersionControl()
            If pInactiveRecords Is Nothing Then
                pInactiveRecords = New Collection
                LoadHouseholdRecords(pInactiveRecords, StatusInactive)
            End If
            Return pInactiveRecords
        End Get
    End Property
    ' number of members in inactive list
    Public ReadOnly Property InactiveCount As Integer
        Get
            Return InactiveRecords.Count
        End Get
    End Property
    ' returns index entry of specified RecordID
    Public Function GetIndex(ByVal FindRecordID As String) As Integer
        Dim index As Integer

        With Records
            ' Linear scan by position. With no match the loop ends with index = Count + 1, which
            ' the IIf maps to 0; a match returns its 1-based position. With three records and the
            ' match second, the result is 2. Each Record(index) call passes through Records and so
            ' reruns CheckVersionControl.
            For index = 1 To .Count
                If Record(index).RecordID = FindRecordID Then
                    Exit For
                End If
            Next
            GetIndex = IIf(index <= .Count, index, 0)
        End With
    End Function
    ' returns pointer to specified database record
    Public Function GetRecord(ByVal key As String) As objHousehold
        ' Contains is checked first, so a missing key returns Nothing instead of raising an error
        ' from Collection.Item.
        If Records.Contains(key) Then
            Return Record(key)
        End If
        Return Nothing
    End Function
    Public Function GetInactiveRecord(ByVal key As String) As objHousehold
        ' Same guard as GetRecord, applied to the lazily built inactive list.
        If InactiveRecords.Contains(key) Then
            Return InactiveRecords(key)
        End If
        Return Nothing
    End Function


    ' Settings routines

    Public Property LastIndividualID As Integer
        Get
            ' Backed by Databases.Settings rather than a field of this class. The IDs handed out
            ' by AddCongregant and AddChild therefore continue from that stored counter.
            Return Databases.Settings.LastIndividualID
        End Get
        Set(value As Integer)
            Databases.Settings.LastIndividualID = value
        End Set
    End Property


    ' Lookuplist

    Public ReadOnly Property LookupList() As String()
        Get
            ' Names come in the same order as Records. GetLookupList returns Nothing rather than
            ' an empty array when there are no records.
            Return GetLookupList(Records)
        End Get
    End Property
    Public ReadOnly Property InactiveLookupList() As String()
        Get
            Return GetLookupList(InactiveRecords)
        End Get
    End Property
    ' returns list of former members
    Public ReadOnly Property FormerMembers() As Collection
        Get
            ' Built fresh on every access, with no caching and no CheckVersionControl call. Each
            ' row returned by the endedmembershipreason query is wrapped in a new objIndividual
            ' and added without a key.
            Dim formerlist As New Collection
            Dim dbrecord As BaseDatabaseRecord

            With FormerMembersDB
                For Each dbrecord In .RecordsByQuery("endedmembershipreason", "", "lastname", False, 0, False)
                    formerlist.Add(New objIndividual(dbrecord))
                Next
            End With
            Return formerlist
        End Get
    End Property


    ' Add Or Remove Records functions

    Public Function AddAffiliationType(ByVal Name As String, ByVal ID As String) As objAffiliationType
        ' Adds straight to pAffiliationTypes, bypassing AffiliationTypes() and its reload check.
        ' An ID already in the list, including M, Y or C, makes Collection.Add raise a
        ' duplicate-key error. The next LoadAffiliationTypes rebuilds the list from the worksheet
        ' alone.
        Dim newrow As New objAffiliationType(AffiliationTypesDB, Name, ID)
        pAffiliationTypes.Add(newrow, ID)
        Return newrow
    End Function

    Public Sub ResetAffiliationTypes()
        ' Rebuilds from the worksheet immediately. The other Reset routines only set their cache
        ' to Nothing and leave the reload to the next access.
        LoadAffiliationTypes()
    End Sub

    Public Sub AddCongregant(ByVal HH As objHousehold, ByVal Cong As objIndividual)
        Dim x As Integer

        ' Inserts the individual into HH.Congregants in the order set by CompareIndividualTo,
        ' keyed by individual ID. A new household first gets a RecordID derived from this
        ' congregant's name through SetRecordID, and the congregant takes that RecordID. A person
        ' without an ID takes the next LastIndividualID: if the counter stood at 41, it becomes 42
        ' and the person gets 42.
        With HH
            If .IsNew Then
                SetRecordID(HH, Cong)
                Cong.RecordID = .RecordID
            End If
            With Cong
                ' Records whether this person's last name matches the household name; it is
                ' recomputed on every add, including re-sorts.
                .IsHouseholdName = .CompareLastNameTo(HH.HouseholdName)
                If Not .HasID Then
                    LastIndividualID += 1
                    .ID = LastIndividualID
                End If
                ' Insertion step: the person goes before the first existing member they compare
                ' below, and Add with a Before position shifts the rest down. If no member
                ' compares higher, the final Add appends at the end. A duplicate ID makes
                ' Collection.Add raise an error.
                For x = 1 To HH.Congregants.Count
                    If .CompareIndividualTo(HH.Congregants(x)) < 0 Then
                        HH.Congregants.Add(Cong, .ID, x)
                        Return
                    End If
                Next
                HH.Congregants.Add(Cong, .ID)
            End With
        End With
    End Sub
    Public Sub AddChild(ByVal HH As objHousehold, ByVal Child As objIndividual)
        Dim x As Integer

        ' Uses the same ID assignment and sorted insertion as AddCongregant, but on HH.Children.
        ' It never sets the household's RecordID or IsHouseholdName.
        With Child
            If Not .HasID Then
                LastIndividualID += 1
                .ID = LastIndividualID
            End If
            For x = 1 To HH.Children.Count
                If .CompareIndividualTo(HH.Children(x)) < 0 Then
                    HH.Children.Add(Child, .ID, x)
                    Return
                End If
            Next
            HH.Children.Add(Child, .ID)
        End With
    End Sub
    Public Sub ReSortCongregants(ByVal HH As objHousehold)
        Dim sortcoll As Collection
        Dim oldcongregant As objIndividual

        ' Detaches the current collection and feeds each member back through AddCongregant, so the
        ' fresh collection ends up ordered by CompareIndividualTo. Members that already have an ID
        ' keep it.
        sortcoll = HH.Congregants
        HH.Congregants = New Collection
        For Each oldcongregant In sortcoll
            AddCongregant(HH, oldcongregant)
        Next
    End Sub
    Public Sub ReSortChildren(ByVal HH As objHousehold)
        Dim sortcoll As Collection
        Dim oldchild As objIndividual

        ' Same rebuild as ReSortCongregants, through AddChild on the Children collection.
        sortcoll = HH.Children
        HH.Children = New Collection
        For Each oldchild In sortcoll
            AddChild(HH, oldchild)
        Next
    End Sub


    ' Categories for Groups, Classes, and Volunteering

    Public Function NewGroupCategory() As objCategory
        ' Returns a new category bound to GroupCategoriesDB without adding it to pGroupCategories.
        ' ResetGroupCategories forces the next GroupCategories call to reload and pick it up.
        Dim cat As New objCategory(GroupCategoriesDB)
        Return cat
    End Function

    Public Sub ResetGroupCategories()
        pGroupCategories = Nothing
    End Sub

    Public Function GroupCategories() As Collection
        ' Lazy cache keyed by category ID, filled only from rows returned by the query on status
        ' equal to StatusActive, which also names the order column.
        CheckVersionControl()
        If pGroupCategories Is Nothing Then
            pGroupCategories = New Collection
            Dim item As BaseDatabaseRecord
            Dim newitem As objCategory
            With GroupCategoriesDB
                For Each item In .RecordsByQuery("status", StatusActive, "order", True, 1, False)
                    newitem = New objCategory(item)
                    pGroupCategories.Add(newitem, newitem.ID)
                Next
            End With
        End If
        Return pGroupCategories
    End Function
    Public ReadOnly Property GroupCategoryName(ByVal GroupCategoryID As String) As String
        Get
            ' Returns an empty string for any ID that is not among the cached active categories.
            If GroupCategories().Contains(GroupCategoryID) Then
                Return CType(GroupCategories().Item(GroupCategoryID), objCategory).Name
            Else
                Return ""
            End If
        End Get
    End Property


    ' Groups functions

    Public Function Groups() As Collection
        CheckVersionControl()
        ' Lazy cache of groups keyed by ID, filled from GroupsDB.Records with no status filter
        ' applied here. ActiveClasses shows the filter-after pattern used for classes, but nothing
        ' similar is done for groups in this class.
        If pGroups Is Nothing Then
            pGroups = New Collection
            Dim item As BaseDatabaseRecord
            Dim newitem As objBaseGroup
            With GroupsDB
                For Each item In .Records("order", 1, False)
                    newitem = New objBaseGroup(item)
                    pGroups.Add(newitem, newitem.ID)
                Next
            End With
        End If
        Return pGroups
    End Function
    Public Function Groups(ByVal Individual As objIndividual) As Collection
        ' The individual overloads read that person's cached assignments: active ones for the
        ' current lists, inactive ones for the History variants. Each result is limited to one
        ' AssignmentTypes value and keyed by activity ID.
        Return GetActiveAssignments(Individual, AssignmentTypes.GROUP)
    End Function
    Public Function GroupsHistory(ByVal Individual As objIndividual) As Collection
        Return GetInActiveAssignments(Individual, AssignmentTypes.GROUP)
    End Function
    Public Function GroupLead(ByVal Individual As objIndividual) As Collection
        Return GetActiveAssignments(Individual, AssignmentTypes.GROUPLEAD)
    End Function
    Public Function GroupLeadHistory(ByVal Individual As objIndividual) As Collection
        Return GetInActiveAssignments(Individual, AssignmentTypes.GROUPLEAD)
    End Function


    ' Volunteering Categories functions

    Public Function NewVolunteeringCategory() As objCategory
        ' Like NewGroupCategory: the category is not cached, so ResetVolunteeringCategories is
        ' needed before VolunteeringCategories shows it.
        Dim cat As New objCategory(VolunteeringCategoriesDB)
        Return cat
    End Function

    Public Sub ResetVolunteeringCategories()
        pVolunteeringCategories = Nothing
    End Sub

    Public Function VolunteeringCategories() As Collection
        CheckVersionControl()
        ' Same lazy, active-only pattern as GroupCategories, over VolunteeringCategoriesDB.
        If pVolunteeringCategories Is Nothing Then
            pVolunteeringCategories = New Collection
            Dim item As BaseDatabaseRecord
            Dim newitem As objCategory
            With VolunteeringCategoriesDB
                For Each item In .RecordsByQuery("status", StatusActive, "order", True, 1, False)
                    newitem = New objCategory(item)
                    pVolunteeringCategories.Add(newitem, newitem.ID)
                Next
            End With
        End If
        Return pVolunteeringCategories
    End Function
    Public ReadOnly Property VolunteeringCategoryName(ByVal VolunteeringCategoryID As String) As String
        Get
            ' The property reads VolunteeringCategories twice, so the reload check runs for both
            ' the Contains test and the fetch.
            If VolunteeringCategories.Contains(VolunteeringCategoryID) Then
                Return CType(VolunteeringCategories.Item(VolunteeringCategoryID), objCategory).Name
            Else
                Return ""
            End If
        End Get
    End Property

    ' Volunteering functions

    Public Function Volunteering() As Collection
        CheckVersionControl()
        ' Same unfiltered lazy load as Groups, over VolunteeringDB; entries are also objBaseGroup.
        If pVolunteering Is Nothing Then
            pVolunteering = New Collection
            Dim item As BaseDatabaseRecord
            Dim newitem As objBaseGroup
            With VolunteeringDB
                For Each item In .Records("order", 1, False)
                    newitem = New objBaseGroup(item)
                    pVolunteering.Add(newitem, newitem.ID)
                Next
            End With
        End If
        Return pVolunteering
    End Function
    Public Function Volunteering(ByVal Individual As objIndividual) As Collection
        Return GetActiveAssignments(Individual, AssignmentTypes.VOLUNTEERING)
    End Function
    Public Function VolunteeringHistory(ByVal Individual As objIndividual) As Collection
        Return GetInActiveAssignments(Individual, AssignmentTypes.VOLUNTEERING)
    End Function
    Public Function VolunteeringLead(ByVal Individual As objIndividual) As Collection
        Return GetActiveAssignments(Individual, AssignmentTypes.VOLUNTEERINGLEAD)
    End Function
    Public Function VolunteeringLeadHistory(ByVal Individual As objIndividual) As Collection
        Return GetInActiveAssignments(Individual, AssignmentTypes.VOLUNTEERINGLEAD)
    End Function

    ' Religious Education Class Categories functions

    Public Function NewClassCategory() As objClassCategory
        Dim cat As New objClassCategory(ClassCategoriesDB)
        Return cat
    End Function

    Public Sub ResetClassCategories()
        pClassCategories = Nothing
    End Sub

    Public Function ClassCategories() As Collection
        CheckVersionControl()
        ' Same lazy, active-only pattern as the other category caches, but each row is wrapped in
        ' objClassCategory.
        If pClassCategories Is Nothing Then
            pClassCategories = New Collection
            Dim item As BaseDatabaseRecord
            Dim newitem As objClassCategory
            With ClassCategoriesDB
                For Each item In .RecordsByQuery("status", StatusActive, "order", True, 1, False)
                    newitem = New objClassCategory(item)
                    pClassCategories.Add(newitem, newitem.ID)
                Next
            End With
        End If
        Return pClassCategories
    End Function
    Public ReadOnly Property ClassCategoryName(ByVal ClassCategoryID As String) As String
        Get
            If ClassCategories.Contains(ClassCategoryID) Then
                Return CType(ClassCategories.Item(ClassCategoryID), objClassCategory).Name
            Else
                Return ""
            End If
        End Get
    End Property


    ' Religious Education Classes functions

    Public Function Classes() As Collection
        CheckVersionControl()
        ' Lazy cache of all classes keyed by ID. ActiveClasses and ClassesWithDateRange filter it
        ' on every call instead of keeping caches of their own.
        If pClasses Is Nothing Then
            pClasses = New Collection
            Dim item As BaseDatabaseRecord
            Dim newitem As objREClass
            With ClassesDB
                For Each item In .Records("order", 1, False)
                    newitem = New objREClass(item)
                    pClasses.Add(newitem, newitem.ID)
                Next
            End With
        End If
        Return pClasses
    End Function
    Public Function ActiveClasses() As Collection
        Dim classcoll As New Collection
        Dim item As objREClass

        ' Returns a new collection on each call, holding only classes whose IsActive is True,
        ' keyed by ID.
        For Each item In Classes()
            If item.IsActive Then
                classcoll.Add(item, item.ID)
            End If
        Next
        Return classcoll
    End Function
    Public Function ClassesWithDateRange() As Collection
        Dim classcoll As New Collection
        Dim yeardate As String
        Dim item As objREClass

        ' A class is kept when its schedule has a start date, an end date, or both. The yeardate
        ' text is built in MMMyyyy form, so a class running from September of one year to June of
        ' the next gives Sep<year>-Jun<next year>. Only the length of that text decides inclusion;
        ' the text itself is discarded.
        For Each item In Classes()
            yeardate = ""
            With item.Schedule
                If .StartDate IsNot Nothing Then
                    ' CDate converts the stored value, so a schedule date that cannot be read as a
                    ' date raises an error here and stops the whole loop.
                    yeardate = Format(CDate(.StartDate), "MMMyyyy")
                End If
                If .EndDate IsNot Nothing Then
                    If yeardate.Length > 0 Then
                        yeardate = yeardate & "-"
                    End If
                    yeardate &= Format(CDate(.EndDate), "MMMyyyy")
                End If
            End With
            If yeardate.Length > 0 Then
                classcoll.Add(item, item.ID)
            End If
        Next
        Return classcoll
    End Function
    Public Function IsStudent(ByVal Individual As objIndividual) As Boolean
        ' True when the person has at least one active STUDENT assignment. The whole filtered
        ' collection is built just to be counted.
        Return StudentClasses(Individual).Count > 0
    End Function
    Public Function StudentClasses(ByVal Individual As objIndividual) As Collection
        Return GetActiveAssignments(Individual, AssignmentTypes.STUDENT)
    End Function
    Public Function StudentHistory(ByVal Individual As objIndividual) As Collection
        Return GetInActiveAssignments(Individual, AssignmentTypes.STUDENT)
    End Function
    Public Function IsMinorStudent(ByVal Individual As objIndividual) As Boolean
        ' Both conditions must hold. OrElse tests IsMinor first, so the assignment lookup behind
        ' IsStudent is skipped for non-minors.
        If Not Individual.IsMinor OrElse Not IsStudent(Individual) Then
            Return False
        End If
        Return True
    End Function
    Public Function HasMinorStudents(ByVal HH As objHousehold) As Boolean
        ' Children are checked first and then congregants, so a minor listed among the congregants
        ' also counts. The function returns at the first match.
        For Each child As objIndividual In HH.Children
            If IsMinorStudent(child) Then
                Return True
            End If
        Next
        For Each fam As objIndividual In HH.Congregants
            If IsMinorStudent(fam) Then
                Return True
            End If
        Next
        Return False
    End Function
    Public Function IsTeacher(ByVal Individual As objIndividual) As Boolean
        Return TeacherClasses(Individual).Count > 0
    End Function
    Public Function TeacherClasses(ByVal Individual As objIndividual) As Collection
        Return GetActiveAssignments(Individual, AssignmentTypes.TEACHER)
    End Function
    Public Function TeacherHistory(ByVal Individual As objIndividual) As Collection
        Return GetInActiveAssignments(Individual, AssignmentTypes.TEACHER)
    End Function
    Public Function HasRE_Teachers(ByVal HH As objHousehold) As Boolean
        ' Only congregants are checked; the Children collection is not searched for teachers.
        For Each fam As objIndividual In HH.Congregants
            If IsTeacher(fam) Then
                Return True
            End If
        Next
        Return False
    End Function


    ' Individuals functions

    Public ReadOnly Property GetIndividual(ByVal ID As String) As objIndividual
        Get
            Dim matches As List(Of BaseDatabaseRecord)
            Dim database As DatabaseInstance

            ' Looks the ID up in MiscIndividualsDB with a query that names only the id column. The
            ' first match is wrapped in a new objIndividual, and no match returns Nothing.
            database = MiscIndividualsDB
            matches = database.RecordsByQuery("id", ID, True)
            If matches.Count > 0 Then
                Return New objIndividual(matches(0))
            End If
            Return Nothing
        End Get
    End Property
    ' returns list of members that have AffiliationType
    Public ReadOnly Property GetIndividuals(ByVal AffiliationTypeID As String) As Collection
        Get
            Dim individualslist As New Collection
            Dim individual As BaseDatabaseRecord
            Dim thisindividual As objIndividual

            ' Built fresh on every call from the affiliationtype query on MiscIndividualsDB.
            ' Entries have no keys and are not cached.
            With MiscIndividualsDB
                For Each individual In .RecordsByQuery("affiliationtype", AffiliationTypeID, True)
                    thisindividual = New objIndividual(individual)
                    individualslist.Add(thisindividual)
                Next
            End With
            Return individualslist
        End Get
    End Property
    ' returns list of (deleted) inactive Individuals who are not assigned to households
    Public ReadOnly Property DeletedIndividuals() As Collection
        Get
            Dim inactivelist As New Collection
            Dim individual As BaseDatabaseRecord
            Dim thisindividual As objIndividual

            ' Built fresh on every call from rows whose status is StatusDeleted, with no caching
            ' and no keys.
            With MiscIndividualsDB
                For Each individual In .RecordsByQuery("status", StatusDeleted, "lastname", True, 0, False)
                    thisindividual = New objIndividual(individual)
                    inactivelist.Add(thisindividual)
                Next
            End With
            Return inactivelist
        End Get
    End Property


    ' Assignments functions

    Private ReadOnly Property Assignments() As Collection
        Get
            ' Two-level cache. The outer collection is keyed by PersonID and holds one inner
            ' collection per person, each keyed by the assignment's Key; a person with two
            ' assignments has a two-item inner collection. An inner collection is created the
            ' first time a person is seen. A repeated Key for the same person makes Collection.Add
            ' raise an error.
            CheckVersionControl()
            If (pAssignments Is Nothing) Then
                pAssignments = New Collection
                Dim assignment As BaseDatabaseRecord
                Dim newassignment As objAssignment
                With AssignmentsDB
                    For Each assignment In .Records()
                        newassignment = New objAssignment(assignment)
                        If (Not pAssignments.Contains(newassignment.PersonID)) Then
                            pAssignments.Add(New Collection, newassignment.PersonID)
                        End If
                        pAssignments.Item(newassignment.PersonID).Add(newassignment, newassignment.Key)
                    Next
                End With
            End If
            Return pAssignments
        End Get
    End Property
    Public Function AddAssignment(ByVal Individual As objIndividual, ByVal ActivityID As String, ByVal Type As AssignmentTypes) As objAssignment
        ' Convenience overload that starts the assignment at the current time.
        Return AddAssignment(Individual, ActivityID, Type, Now)
    End Function
    Public Function AddAssignment(ByVal Individual As objIndividual, ByVal ActivityID As String, ByVal Type As AssignmentTypes, ByVal StartDate As DateTime) As objAssignment
        ' The inner key is the activity ID, a dot, and the assignment type. If the person already
        ' holds that key, the old assignment is reactivated from StartDate instead of getting a
        ' second entry, which Collection.Add would reject as a duplicate key.
        Dim AssignmentKey As String = ActivityID & "." & Type
        Dim oldassignment As objAssignment

        If Assignments.Contains(Individual.ID) Then
            With Assignments.Item(Individual.ID)
                If .Contains(AssignmentKey) Then
                    oldassignment = .Item(AssignmentKey)
                    Call oldassignment.Reactivate(StartDate)
                    Return oldassignment
                End If
            End With
        Else
            ' This is the person's first assignment, so an empty inner collection is created for
            ' the Add below to target.
            Assignments.Add(New Collection, Individual.ID)
        End If
        Dim newassignment As New objAssignment(AssignmentsDB, Individual.ID, ActivityID, Type, StartDate)
        Assignments.Item(Individual.ID).Add(newassignment, AssignmentKey)
        Return newassignment
    End Function

    Private Function GetAssignments(ByVal Individual As objIndividual) As Collection
        ' For a person with assignments, this returns the cached inner collection itself.
        ' Otherwise it returns a new empty collection, so callers can loop without a Nothing
        ' check.
        If Assignments.Contains(Individual.ID) Then
            Return Assignments.Item(Individual.ID)
        Else
            Return New Collection
        End If
    End Function

    Private Function GetActiveAssignments(ByVal Individual As objIndividual) As Collection
        Dim newcoll As New Collection
        Dim assignment As objAssignment

        ' Returns every active assignment of any type, keyed by Key. _RemoveIndividual uses it to
        ' end all of a person's activities.
        For Each assignment In GetAssignments(Individual)
            If assignment.IsActive Then
                newcoll.Add(assignment, assignment.Key)
            End If
        Next

        Return newcoll
    End Function

    Private Function GetActiveAssignments(ByVal Individual As objIndividual, AssignmentType As AssignmentTypes) As Collection
        Dim newcoll As New Collection
        Dim assignment As objAssignment

        ' Keyed by ActivityID rather than Key. If two active assignments of this type share an
        ' ActivityID, the second Add raises a duplicate-key error.
        For Each assignment In GetAssignments(Individual)
            If assignment.IsActive AndAlso assignment.Type = AssignmentType Then
                newcoll.Add(assignment, assignment.ActivityID)
            End If
        Next

        Return newcoll
    End Function

    Private Function GetInActiveAssignments(ByVal Individual As objIndividual, AssignmentType As AssignmentTypes) As Collection
        Dim newcoll As New Collection
        Dim assignment As objAssignment

        ' Same as the typed active filter but selects IsInactive, for the History functions;
        ' entries are keyed by ActivityID as well.
        For Each assignment In GetAssignments(Individual)
            If assignment.IsInactive AndAlso assignment.Type = AssignmentType Then
                newcoll.Add(assignment, assignment.ActivityID)
            End If
        Next

        Return newcoll
    End Function

    Private Function GetActiveAssignments(ByVal GroupEntity As objBaseGroup, AssignmentType As AssignmentTypes) As Collection
        Dim newcoll As New Collection
        ' Reverse lookup for one activity: it walks every person's inner collection, so the cost
        ' grows with the number of people holding assignments. The key is built as in
        ' AddAssignment, so group 17 gives 17, a dot and the type. Matches are added without keys.
        Dim activityKey As String = GroupEntity.ID & "." & AssignmentType
        Dim personassignments As Collection
        Dim assignment As objAssignment

        For Each personassignments In Assignments
            If personassignments.Contains(activityKey) Then
                assignment = personassignments(activityKey)
                If assignment.IsActive Then
                    newcoll.Add(assignment)
                End If
            End If
        Next

        Return newcoll
    End Function

    '     this is the structure of the Lists-file:
    '     ***************************************************
    '     * A  * B     * C     * D        * E        * F     *
    '     *    * List1 *       * List2    * List3    *       * ...
    '     * 0      1        2         3          4       5   ...
    '     *    * 1-ent *       * 1-ent    * 1-ent    *       * ...
    '     *    * 2-ent *       * 2-ent    * 2-ent    *       * ...
    '     *    *       *       *          *          *       * ...
    '     *    * x-ent *       * y-ent    * z-ent    *       * ...
    '     ***************************************************

    Public Sub LoadLists()
        With ListsDB
            ' Only the POSITIONS, INTERESTS and SKILLS columns are read. PROFESSIONS,
            ' GROUP_CATEGORIES and SUPPORT are not loaded here; Professions is fixed in
            ' LoadProfessionNames.
            Positions = .ReadColumn(Database_Households.Lists.POSITIONS)
            ' Element 0 of the column array is replaced with a blank, so Positions(0) serves as
            ' the empty choice while real entries start at index 1.
            Positions(0) = ""
            ' ToCollection skips element 0, so these collections hold only the entries from index
            ' 1 up.
            Interests = ToCollection(.ReadColumn(Database_Households.Lists.INTERESTS))
            Skills = ToCollection(.ReadColumn(Database_Households.Lists.SKILLS))
        End With
        ListsUpdated = True
    End Sub
    Public Sub ReplaceList(ByVal TargetList As Collection, ByVal ReplacementList As ListBox.ObjectCollection)
        Dim listentry As objNameEntry

        ' The collection is cleared in place, so anything already referring to it, such as Skills
        ' or Interests, sees the new contents. The list-box items are then copied, with Index
        ' renumbered from 1 in list order. Every item must be an objNameEntry, or the For Each
        ' conversion fails.
        With TargetList
            .Clear()
            For Each listentry In ReplacementList
                .Add(listentry)
                listentry.Index = TargetList.Count
            Next
        End With
    End Sub
    Public Sub UpdateList(ByVal ListCol As Lists)
        With ListsDB
            ' Writes one list back to its column. POSITIONS writes the array as it is, blank
            ' element 0 included, while SKILLS and INTERESTS go through ToStringArray. PROFESSIONS
            ' and any other value write nothing, but ListsUpdated is still set.
            Select Case ListCol
                Case Lists.POSITIONS
                    .WriteColumn(Lists.POSITIONS, Positions)
                Case Lists.PROFESSIONS
                Case Lists.SKILLS
                    .WriteColumn(Lists.SKILLS, ToStringArray(Skills))
                Case Lists.INTERESTS
                    .WriteColumn(Lists.INTERESTS, ToStringArray(Interests))
            End Select
        End With
        ListsUpdated = True
    End Sub
    Private Function ToCollection(ByVal values As String()) As Collection
        Dim coll As New Collection
        Dim index As Integer

        ' The loop starts at 1, so element 0 is skipped, and each entry keeps its array index. An
        ' array of {x, "Choir", "Ushers"} gives two entries with Index 1 and 2. An array holding
        ' only element 0 gives an empty collection.
        For index = 1 To UBound(values)
            coll.Add(New objNameEntry(values(index), index))
        Next

        Return coll
    End Function
    Private Function ToStringArray(ByVal SaveList As Collection) As String()
        Dim arraysize As Integer = SaveList.Count
        ' Inverse of ToCollection. Dim StringArray(n) creates n + 1 slots, 0 through n; slot 0
        ' stays Nothing and collection item i lands in slot i. A three-item list therefore yields
        ' a four-element array, with each entry written through its ToString.
        Dim StringArray(arraysize) As String
        Dim index As Integer

        For index = 1 To arraysize
            StringArray(index) = SaveList(index).ToString
        Next
        Return StringArray
    End Function


    ' New Udate, Family, and Individual functions

    Public Function NewHousehold() As objHousehold
        ' The household is bound to ActiveHouseholdsDB but not added to Records. AddCongregant
        ' gives it a RecordID while it is new, and a later reset or reload brings it into the
        ' cache.
        Dim household As New objHousehold(ActiveHouseholdsDB)
        Return household
    End Function
    Private Sub SetRecordID(ByVal HH As objHousehold, ByVal Individual As objIndividual)
        ' Derives the household ID from the person's last name, a hyphen and the first initial,
        ' for example Smith-J. Each pass asks ActiveHouseholdsDB whether the current candidate is
        ' already in use. If it is, the loop counter is appended to the base: Smith-J1, then
        ' Smith-J2, and so on. Only the worksheet is queried, not the Records cache.
        Dim baserecordid As String = Individual.LastName & "-" & Left(Individual.FirstName, 1)
        Dim newrecordid As String = baserecordid
        Dim index As Integer

        For index = 1 To 99
            If ActiveHouseholdsDB.RecordsByQuery("recordid", newrecordid, True).Count = 0 Then
                Exit For
            End If
            newrecordid = baserecordid & index
        Next
        HH.RecordID = newrecordid
    End Sub


    ' Update functions

    '   these are overrides to disable database updates
    '   during group additions, class creations, etc.
    Public Sub BeginUpdate()
        ' BeginUpdate is called on five instances only, and callers must pair it with EndUpdate.
        ' CongregantsDB and the other instances are not covered; ResetConstantContactInfo brackets
        ' CongregantsDB itself.
        ActiveHouseholdsDB.BeginUpdate()
        ActiveIndividualsDB.BeginUpdate()
        GroupsDB.BeginUpdate()
        ClassesDB.BeginUpdate()
        AssignmentsDB.BeginUpdate()
    End Sub
    Public Sub EndUpdate()
        ' Ends the update bracket on the same five instances, in the same order as BeginUpdate.
        ActiveHouseholdsDB.EndUpdate()
        ActiveIndividualsDB.EndUpdate()
        GroupsDB.EndUpdate()
        ClassesDB.EndUpdate()
        AssignmentsDB.EndUpdate()
    End Sub


    ' Standard Group Routines

    Public Function NewGroup() As objBaseGroup
        ' The new group is not added to pGroups; ResetGroups makes the next Groups call reload it.
        Dim group As New objBaseGroup(GroupsDB)
        Return group
    End Function


    ' Removes from Database
    ' Sets Inactive

    Public Sub RemoveGroup(ByVal Group As objBaseGroup)
        Dim assignment As objAssignment
        With Group
            ' Ends every active GROUP-type assignment that points at this group, found by scanning
            ' all people. It then clears the category and marks the group inactive before saving.
            ' The group remains in pGroups until ResetGroups or a reload.
            For Each assignment In GetActiveAssignments(Group, AssignmentTypes.GROUP)
                assignment.Remove()
            Next

            .CategoryID = ""
            .IsActive = False
            .Update()
        End With
    End Sub

    Public Sub ResetGroups()
        pGroups = Nothing
    End Sub

    ' Volunteering Routines

    Public Function NewVolunteering() As objBaseGroup
        Dim newvol As New objBaseGroup(VolunteeringDB)
        Return newvol
    End Function

    ' Removes from Database
    ' Sets Inactive
    Public Sub RemoveVolunteering(ByVal ThisVolunteering As objBaseGroup)
        Dim assignment As objAssignment
        With ThisVolunteering
            ' Same sequence as RemoveGroup, ending the active VOLUNTEERING-type assignments of
            ' this entry.
            For Each assignment In GetActiveAssignments(ThisVolunteering, AssignmentTypes.VOLUNTEERING)
                assignment.Remove()
            Next

            .CategoryID = ""
            .IsActive = False
            .Update()
        End With
    End Sub

    Public Sub ResetVolunteering()
        pVolunteering = Nothing
    End Sub


    ' RE class functions

    Public Function NewClass() As objREClass
        ' The new class is not added to pClasses; ResetClasses makes the next Classes call reload
        ' it.
        Dim reclass As New objREClass(ClassesDB)
        Return reclass
    End Function

    ' Removes any attendance related to class
    Public Sub ClearAttendance(ByVal REClass As objREClass)
        Dim assignment As objAssignment

        ' Only active student and teacher assignments of this class are examined. Update runs only
        ' for those that had attendance, so untouched rows are not rewritten.
        For Each assignment In GetActiveAssignments(REClass, AssignmentTypes.STUDENT)
            With assignment
                If .Attended Then
                    .ClearAttendance()
                    .Update()
                End If
            End With
        Next

        For Each assignment In GetActiveAssignments(REClass, AssignmentTypes.TEACHER)
            With assignment
                If .Attended Then
                    .ClearAttendance()
                    .Update()
                End If
            End With
        Next
    End Sub
    ' Removes any attendance and enrollment related to class
    ' Removes from Database
    ' Sets Inactive
    Public Sub RemoveClass(ByVal REClass As objREClass)
        ' DateEnded defaults to now. It becomes the class's end date only when both the start and
        ' end dates exist and fall on or before today. A class that finished last week therefore
        ' ends its students and teachers last week, while a class still running, not yet started,
        ' or undated ends them now.
        Dim DateEnded As DateTime = Now
        Dim assignment As objAssignment

        With REClass.Schedule
            If .StartDate IsNot Nothing AndAlso CDate(.StartDate).Date <= Now.Date Then
                If .EndDate IsNot Nothing AndAlso CDate(.EndDate).Date <= Now.Date Then
                    DateEnded = CDate(.EndDate)
                End If
            End If
        End With

        ' Students and teachers get the same end date. Assignment types other than STUDENT and
        ' TEACHER for this class are left as they are.
        For Each assignment In GetActiveAssignments(REClass, AssignmentTypes.STUDENT)
            assignment.Remove(DateEnded)
        Next

        For Each assignment In GetActiveAssignments(REClass, AssignmentTypes.TEACHER)
            assignment.Remove(DateEnded)
        Next

        With REClass
            .CategoryID = ""
            .IsActive = False
            .Update()
        End With
    End Sub

    Public Sub ResetClasses()
        pClasses = Nothing
    End Sub


    ' Constant Contact Routines

    Public Sub ResetConstantContactInfo(ByVal FullReset As Boolean)
        Dim individual As BaseDatabaseRecord
        Dim thisindividual As objIndividual

        ' Resets the sync state of everyone returned by the affiliationtype query on
        ' CongregantsDB, inside one BeginUpdate/EndUpdate pair. Records already at NoMatchFound
        ' are skipped, so only changed rows are updated. A full reset also clears the stored
        ' contact ID and the shared-ID flag; otherwise the ID is kept.
        With CongregantsDB
            .BeginUpdate()

            For Each individual In .RecordsByQuery("affiliationtype", "C", False)
                thisindividual = New objIndividual(individual)
                If thisindividual.ConstantContactStatus <> ConstantContactBO.ContactStatus.NoMatchFound Then
                    If FullReset Then
                        thisindividual.ConstantContactID = ""
                        thisindividual.SharedConstantContactID = False
                    End If
                    thisindividual.ConstantContactStatus = ConstantContactBO.ContactStatus.NoMatchFound
                    thisindividual.MissedConstantContactUpdate = False
                    thisindividual.Update()
                End If
            Next

            .EndUpdate()
        End With
    End Sub


    ' Purge Routines

    Public Sub ResetAllHouseholds()
        ' The inactive list is dropped for a lazy reload, while the active list is rebuilt at
        ' once.
        pInactiveRecords = Nothing
        InitializeRecords()
    End Sub
    Public Sub ResetHousehold(ByVal RecordID As String)
        ' Does nothing for a RecordID that is not in the active cache.
        If RecordExists(RecordID) Then
            ResetHousehold(Record(RecordID))
        End If
    End Sub
    Public Sub ResetHousehold(ByVal HH As objHousehold)
        ' Empties both member collections and reloads the active members from the worksheet. The
        ' household row itself is not reread.
        With HH
            .Congregants = New Collection
            .Children = New Collection
        End With
        LoadHouseholdMembers(HH, StatusActive)
    End Sub

    ' Removes from database
    ' Sets Inactive

    Public Sub RemoveHousehold(ByVal HH As objHousehold, ByVal reason As String, ByVal KeepInCC As Boolean)
        Dim individual As objIndividual
        Dim dbrecord As BaseDatabaseRecord

        ' Order matters here. Members are deactivated and stripped first, then other households'
        ' children that point here have their link cleared, then the household row is marked
        ' inactive and saved. Finally both caches are rebuilt. Children are never kept on the
        ' contact list, because KeepInCC is passed as False for them.
        With HH
            For Each individual In .Congregants
                individual.IsActive = False
                _RemoveIndividual(individual, reason, KeepInCC)
            Next
            ' PrimaryChildren is used rather than Children, so children linked here only through
            ' AssociatedRecordID stay in their own household; the scan below just removes their
            ' link.
            For Each individual In .PrimaryChildren
                individual.IsActive = False
                _RemoveIndividual(individual, reason, False)
            Next

            With ActiveIndividualsDB
                ' Under Option Compare Text the "C" test is case-insensitive. Only active C-type
                ' individuals are scanned, and only those whose AssociatedRecordID equals this
                ' household are changed and saved.
                For Each dbrecord In .RecordsByQuery("status", StatusActive, True)
                    If dbrecord.Entry("affiliationtype") = "C" Then
                        individual = New objIndividual(dbrecord)
                        If individual.AssociatedRecordID = HH.RecordID Then
                            individual.AssociatedRecordID = ""
                            individual.Update()
                        End If
                    End If
                Next
            End With

            .IsActive = False
            .RemovedReason = reason
            .RemovedDate = Now
            .Update()
        End With
        ResetAllHouseholds()
    End Sub
    ' set deleted flag

    Public Sub DeleteHousehold(ByVal HH As objHousehold)
        With HH
            ' The household is first removed from the Records cache, and Collection.Remove raises
            ' an error if its RecordID is not there. Unlike RemoveHousehold, members are not
            ' touched and no cache rebuild follows.
            Records.Remove(.RecordID)
            .IsDeleted = True
            .RemovedReason = "Deleted"
            .RemovedDate = Now
            .Update()
        End With
    End Sub
    ' sets Active flag

    Public Sub RestoreHousehold(ByVal HH As objHousehold)
        Dim individual As objIndividual

        ' Mirror of RemoveHousehold. It restores congregants and primary children, clears the
        ' removal fields, saves, and rebuilds both caches. Secondary links cleared during removal
        ' are not put back.
        With HH
            For Each individual In .Congregants
                RestoreIndividual(individual)
            Next
            For Each individual In .PrimaryChildren
                RestoreIndividual(individual)
            Next

            .IsActive = True
            .RemovedReason = ""
            .RemovedDate = Nothing
            .Update()
        End With
        ResetAllHouseholds()
    End Sub


    ' New Individual functions

    Public Function NewIndividual(ByVal RecordID As String, Optional ByVal IsNewChild As Boolean = False) As objIndividual
        ' The person is bound to ActiveIndividualsDB and the given household RecordID, with no ID
        ' assigned here. AddCongregant or AddChild assigns one when the person has none.
        Dim individual As New objIndividual(ActiveIndividualsDB, RecordID, IsNewChild)
        Return individual
    End Function

    Public Sub MoveCongregant(ByVal Cong As objIndividual, ByVal NewRecordID As String)
        Dim AutomaticPayments As Collection
        Dim ContributionList As List(Of objTransaction)
        Dim transaction As objTransaction
        Dim scheduledpayment As objAutomaticPayment
        ' Transactions and scheduled payments are collected before Cong.RecordID is overwritten
        ' below. At the end, each one is pointed at NewRecordID and saved.
        ContributionList = Databases.Transactions(Cong, Nothing, False)
        AutomaticPayments = Databases.Transactions.DonorAutomaticPayments(Cong)

        '   add cong to new HH
        '   if cong in old HH, move transactions to  new HH
        '   if cong in old HH, remove from old HH and make C
        Dim OldHH As objHousehold
        Dim targethousehold As objHousehold
        ' With an existing target, only the person's RecordID and primary flag change, and the
        ' target household's members are reloaded. The old household's cached members are not
        ' reset in this branch.
        If Check.IsNotBlank(NewRecordID) Then
            ' a) cong needs to be in existing HH

            With Cong
                .RecordID = NewRecordID
                .IsPrimary = False
                .Update()
            End With
            ResetHousehold(NewRecordID)
        Else
            ' cong needs to be moved to new HH
            If RecordExists(Cong.RecordID) Then
                ' b) old HH already exists ... copy old HH to new and remove cong
                OldHH = Record(Cong.RecordID)
                ' Copy starts the new household from the old one's details. The With block below
                ' clears the members and the fields that tie the copy to the old row.
                targethousehold = OldHH.Copy
                OldHH.Congregants.Remove(Cong.ID)
                ' The old household row is saved only when the person moving out was its primary
                ' member.
                If Cong.IsPrimary Then
                    OldHH.Update()
                End If
                ' reset various burned fields for new HH
                With targethousehold
                    .Congregants = New Collection
                    .Children = New Collection
                    .RecordNumber = 0
                    .RecordID = ""
                    .ContribsLink = 0
                End With
            Else
                ' c) original HH does not exist ... create new HH
                targethousehold = NewHousehold()
            End If
            ' The mover becomes primary, and through AddCongregant supplies the RecordID if the
            ' household is new. The household is saved after the person, and its RecordID is read
            ' back into NewRecordID for the transaction loop.
            With Cong
                .IsPrimary = True
                AddCongregant(targethousehold, Cong)
                .Update()
            End With
            With targethousehold
                .Update()
                NewRecordID = .RecordID
            End With
            ResetAllHouseholds()
        End If

        ' reassign transactions
        For Each transaction In ContributionList
            With transaction
                .RecordID = NewRecordID
                .Update()
            End With
        Next
        For Each scheduledpayment In AutomaticPayments
            With scheduledpayment
                .RecordID = NewRecordID
                .Update()
            End With
        Next
    End Sub

    ' Removes from database
    ' Sets Inactive

    Public Sub RemoveCongregant(ByVal Cong As objIndividual, ByVal reason As String, ByVal KeepInCC As Boolean)
        With Cong
            ' Acts only when the person has an ID, and the household must be in Records. The
            ' person is removed from that household's cached Congregants, and the household is
            ' saved only if this was its primary member. The person is then marked non-primary and
            ' deleted before _RemoveIndividual saves them.
            If .HasID Then
                With Record(.RecordID)
                    .Congregants.Remove(Cong.ID)
                    If Cong.IsPrimary Then
                        .Update()
                    End If
                End With
                .IsPrimary = False
                .IsDeleted = True
                _RemoveIndividual(Cong, reason, KeepInCC)
            End If
        End With
    End Sub

    Public Sub RemoveChild(ByVal Child As objIndividual)
        Dim secondaryRecordID As String

        With Child
            If .HasID Then
                ' AssociatedRecordID is read before _RemoveIndividual blanks it, so both the
                ' primary and the secondary household can be reloaded afterwards.
                secondaryRecordID = .AssociatedRecordID
                .IsDeleted = True
                _RemoveIndividual(Child, "Deleted", False)
                ResetHousehold(.RecordID)
                If Check.IsNotBlank(secondaryRecordID) Then
                    ResetHousehold(secondaryRecordID)
                End If
            End If
        End With
    End Sub

    Private Sub _RemoveIndividual(ByVal Individual As objIndividual, ByVal reason As String, Optional ByVal KeepInCC As Boolean = False)
        ' Shared by the remove routines. It stamps the removal date and reason and, for members,
        ' ends membership with that same reason. It clears position, term, grade, school, alert
        ' and the secondary household link, ends every active assignment, and saves once at the
        ' end. Callers set IsActive or IsDeleted beforehand.
        With Individual
            .RemovedDate = Now
            .RemovedReason = reason
            If .IsMember Then
                .EndedMembershipDate = Now
                .EndedMembershipReason = .RemovedReason
            End If
            .Position = ""
            .Term = ""
            .Grade = ""
            .School = ""
            .Alert = False
            .AssociatedRecordID = ""
            Dim assignment As objAssignment
            For Each assignment In GetActiveAssignments(Individual)
                assignment.Remove()
            Next

            ' The contact-list removal is attempted only for non-children who have not opted out
            ' of email and are not kept by KeepInCC. A False result from RemoveContact sets
            ' MissedConstantContactUpdate. The status records that removal was requested either
            ' way.
            If (Not .IsChild) AndAlso (Not KeepInCC) AndAlso Not .EmailOptOut Then
                .MissedConstantContactUpdate = Not ConstantContactInterface.RemoveContact(Individual)
                .ConstantContactStatus = ConstantContactBO.ContactStatus.RemovalRequested
            End If
            .Update()
        End With
    End Sub

    Public Sub RestoreIndividual(ByVal Individual As objIndividual)
        ' Reactivates the person and clears the removal data; membership end fields are cleared
        ' only for members. Fields and assignments cleared by _RemoveIndividual are not restored.
        ' For non-children the contact is pushed again with UpdateContact, and a False result sets
        ' MissedConstantContactUpdate.
        With Individual
            .IsActive = True
            .RemovedDate = Nothing
            .RemovedReason = ""
            If .IsMember Then
                .EndedMembershipDate = Nothing
                .EndedMembershipReason = ""
            End If
            If Not .IsChild Then
                .MissedConstantContactUpdate = Not ConstantContactInterface.UpdateContact(Individual, True)
            End If
            .Update()
        End With
    End Sub


    ' Utility functions

    Private Sub CheckVersionControl()
        ' Runs at the start of most cache accessors. A reload flag on the active households or
        ' individuals rebuilds Records immediately, and affiliation types and lists are also
        ' reloaded on the spot. Every other flagged instance only sets its cache to Nothing, which
        ' the calling accessor then refills. Or, unlike OrElse, evaluates both flags in each
        ' paired test.
        If (ActiveHouseholdsDB.NeedToReload Or _
            ActiveIndividualsDB.NeedToReload) Then
            InitializeRecords()
        End If
        If (InactiveHouseholdsDB.NeedToReload Or _
            InactiveIndividualsDB.NeedToReload) Then
            pInactiveRecords = Nothing
        End If
        If (AffiliationTypesDB.NeedToReload) Then
            LoadAffiliationTypes()
        End If
        If (ListsDB.NeedToReload) Then
            LoadLists()
        End If
        If (GroupsDB.NeedToReload) Then
            pGroups = Nothing
        End If
        If (GroupCategoriesDB.NeedToReload) Then
            pGroupCategories = Nothing
        End If
        If (ClassesDB.NeedToReload) Then
            pClasses = Nothing
        End If
        If (ClassCategoriesDB.NeedToReload) Then
            pClassCategories = Nothing
        End If
        If (VolunteeringDB.NeedToReload) Then
            pVolunteering = Nothing
        End If
        If (VolunteeringCategoriesDB.NeedToReload) Then
            pVolunteeringCategories = Nothing
        End If
        If (AssignmentsDB.NeedToReload) Then
            pAssignments = Nothing
        End If
    End Sub

    Private Sub InitializeRecords()
        ' A new collection replaces pRecords before loading, so any caller still holding the old
        ' collection keeps the old contents.
        pRecords = New Collection
        LoadHouseholdRecords(pRecords)
    End Sub
    Private Function GetLookupList(ByVal recordscoll As Collection) As String()
        Dim lookupnames As String() = Nothing
        Dim index As Integer

        With recordscoll
            ' Builds a zero-based array with one LookupName per household in collection order, so
            ' three records fill indexes 0 to 2. An empty collection returns Nothing rather than
            ' an empty array, and callers must check for Nothing.
            If .Count > 0 Then
                ReDim lookupnames(.Count - 1)
                For index = 1 To .Count
                    lookupnames(index - 1) = CType(.Item(index), objHousehold).LookupName
                Next
            End If
        End With
        Return lookupnames
    End Function
    Private Sub LoadHouseholdRecords(ByVal recordscoll As Collection, Optional ByVal status As String = StatusActive)
        Dim HouseholdsDB As DatabaseInstance
        Dim IndividualsDB As DatabaseInstance

        ' Makes two passes over the chosen pair of instances. First, every household with the
        ' given status is added, keyed by RecordID. Then each individual with that status is
        ' attached: a child goes into its own household and also into the AssociatedRecordID
        ' household when one is set, so a child can appear in two households. Anyone else joins
        ' their own household as a congregant. People whose household is not in the collection are
        ' skipped.
        If status = StatusInactive Then
            HouseholdsDB = InactiveHouseholdsDB
            IndividualsDB = InactiveIndividualsDB
        Else
            HouseholdsDB = ActiveHouseholdsDB
            IndividualsDB = ActiveIndividualsDB
        End If

        Dim indexkey As String = "status=" & status
        Dim household As BaseDatabaseRecord
        Dim thishousehold As objHousehold
        Dim individual As BaseDatabaseRecord
        Dim thisindividual As objIndividual
        '       browses through Households in alphabetical order by name
        '       populates HH list and establishes cross-reference from name index
        With HouseholdsDB
            For Each household In .RecordsByQuery("status", status, "lookupname", True, 0, False)
                thishousehold = New objHousehold(household)
                recordscoll.Add(thishousehold, thishousehold.RecordID)
            Next
        End With
        '       Browse through Individuals
        '       link each congregant and child to proper household
        With IndividualsDB
            For Each individual In .RecordsByQuery("status", status, True)
                thisindividual = New objIndividual(individual)
                If thisindividual.IsChild Then
                    If recordscoll.Contains(thisindividual.RecordID) Then
                        AddChild(recordscoll.Item(thisindividual.RecordID), thisindividual)
                    End If
                    If thisindividual.AssociatedRecordID.Length > 0 Then
                        If recordscoll.Contains(thisindividual.AssociatedRecordID) Then
                            AddChild(recordscoll.Item(thisindividual.AssociatedRecordID), thisindividual)
                        End If
                    End If
                Else
                    ' determine household member status and add to Household
                    If recordscoll.Contains(thisindividual.RecordID) Then
                        AddCongregant(recordscoll.Item(thisindividual.RecordID), thisindividual)
                    End If
                End If
            Next
        End With
    End Sub
    Private Sub LoadHouseholdMembers(ByVal Household As objHousehold, Optional ByVal status As String = StatusActive)
        Dim HouseholdFound As Boolean
        Dim IndividualsDB As DatabaseInstance

        ' Scans every individual with the given status and keeps those whose recordid or
        ' assocrecordid column equals this household's RecordID. Matches are sorted in through
        ' AddChild or AddCongregant, which raise on duplicate IDs, so the caller must empty both
        ' collections first, as ResetHousehold does.
        If status = StatusInactive Then
            IndividualsDB = InactiveIndividualsDB
        Else
            IndividualsDB = ActiveIndividualsDB
        End If
        Dim individual As BaseDatabaseRecord
        Dim thisindividual As objIndividual
        With IndividualsDB
            For Each individual In .RecordsByQuery("status", status, True)
                HouseholdFound = False
                If Not HouseholdFound Then
                    HouseholdFound = individual.Entry("recordid") = Household.RecordID
                End If
                If Not HouseholdFound Then
                    HouseholdFound = individual.Entry("assocrecordid") = Household.RecordID
                End If
                If HouseholdFound Then
                    thisindividual = New objIndividual(individual)
                    If thisindividual.IsChild Then
                        AddChild(Household, thisindividual)
                    Else
                        AddCongregant(Household, thisindividual)
                    End If
                End If
            Next
        End With
    End Sub
    Private Sub LoadAffiliationTypes()
        ' Builds the list in a fixed shape: built-in Member (M) first, then the active worksheet
        ' types by their order column, then built-in Youth (Y) and Child (C). All three built-ins
        ' have CanEdit set to False. A worksheet row whose ID is M, Y or C makes Collection.Add
        ' raise a duplicate-key error.
        pAffiliationTypes = New Collection
        Dim newaffiliationtype As New objAffiliationType

        With newaffiliationtype
            .ID = "M"
            .Name = "Member"
            .CanEdit = False
            .IsMemberType = True
            .IsCongregantType = True
            .IsHouseholdType = True
        End With
        pAffiliationTypes.Add(newaffiliationtype, newaffiliationtype.ID)
        Dim dbrecord As BaseDatabaseRecord
        With AffiliationTypesDB
            For Each dbrecord In .RecordsByQuery("status", StatusActive, "order", True, 1, False)
                newaffiliationtype = New objAffiliationType(dbrecord)
                pAffiliationTypes.Add(newaffiliationtype, newaffiliationtype.ID)
            Next
        End With

        newaffiliationtype = New objAffiliationType
        With newaffiliationtype
            .ID = "Y"
            .Name = "Youth"
            .CanEdit = False
            .IsMemberType = False
            .IsCongregantType = True
            .IsHouseholdType = False
        End With
        pAffiliationTypes.Add(newaffiliationtype, newaffiliationtype.ID)

        newaffiliationtype = New objAffiliationType
        With newaffiliationtype
            .ID = "C"
            .Name = "Child"
            .CanEdit = False
            .IsMemberType = False
            .IsCongregantType = False
            .IsHouseholdType = False
        End With
        pAffiliationTypes.Add(newaffiliationtype, newaffiliationtype.ID)

        ListsUpdated = True
    End Sub

    Private Sub LoadProfessionNames()
        ' A fixed list, not read from the Lists worksheet. Index 0 is blank, matching
        ' Positions(0), and UpdateList writes nothing back for PROFESSIONS.
        Professions = {"", "Advertising", "Agriculture", "Architecture", "Armed Forces", "Arts", _
                       "Broadcasting", "Clergy", "Construction", "Consulting", "Education", _
                       "Engineering", "Entertainment", "Finance", "Food Services", _
                       "Forestry", "Insurance", _
                       "Health Services", "Homemaker", "Hospitality", "Information Services", _
                       "Manufacturing", "Mining", "Personal Care Services", _
                       "Printing", "Public Administration", "Publishing", "Real Estate", "Recreation", "Retail Trade", "Retired", _
                       "Sales and Marketing", "Scientific R&D", "Social Services", "Student", _
                       "Telecommunications", "Transporation", "Unemployed", "Utilities", "Veterinary Services", _
                       "Wholesale Trade", "[Other]"}
    End Sub

End Class
