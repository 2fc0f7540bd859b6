' Maps donor and household records to and from database entries through a chain of abstract
' classes that ends in the concrete household class. Each level's LoadFromEntry calls its base
' first and then reads its own fields. Each SaveToEntry takes the base collection and adds its own
' keys, so one save yields a single entry holding the audit, status, record ID, address and
' household fields. The household rebuilds its names, email lists and filtered member lists on
' every read from its Congregants and Children collections. When no congregants are loaded, it
' falls back to the stored lookup name. Option Compare Text makes every = and <> between strings
' here case-insensitive, including status codes, last names and lookup names.
Option Compare Text

Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports CalsaTor.Constants

''' <summary>
''' Holds creation and last-edit audit fields. Editor works in two directions: reading it returns
''' the editor that was loaded or last saved, while writing it only names the editor for the next
''' save.
''' </summary>
Public MustInherit Class objBaseEntry
    Inherits DatabaseEntry
    ''' <summary>
    ''' Set to the construction time, then replaced by the stored value when a record is loaded.
    ''' </summary>
    Public RecordCreatedDate As Date? = Now
    Public RecordCreatedBy As String = ""
    Public LastEditDate As Date? = Nothing
    Private LastEditor As String = ""
    ''' <summary>
    ''' Pending editor for the next SaveToEntry; it is cleared after each save.
    ''' </summary>
    Private CurrentEditor As String = ""

    Public Property Editor As String
        Get
            Return LastEditor
        End Get
        Set(value As String)
            CurrentEditor = value
        End Set
    End Property
    Protected Overrides Sub LoadFromEntry(DBrecord As BaseDatabaseRecord)
        MyBase.LoadFromEntry(DBrecord)

        RecordCreatedDate = ToDate(DBrecord.Entry("recordcreateddate"))
        RecordCreatedBy = DBrecord.Entry("recordcreatedby")
        LastEditDate = ToDate(DBrecord.Entry("lasteditdate"))
        LastEditor = DBrecord.Entry("editor")
    End Sub
    ''' <summary>
    ''' Order matters here: the edit time is stamped and a blank pending editor is filled from the
    ''' signed-in user before the collection is built. Only after that does the pending editor
    ''' become LastEditor.
    ''' </summary>
    Protected Overrides Function SaveToEntry() As DatabaseEntryCollection
        LastEditDate = Now
        If IsBlank(CurrentEditor) Then CurrentEditor = Database_MANAGER.SignedInUserID
        ' Only a new record takes this save's editor as its creator, so later saves keep the
        ' original creator.
        If IsNew Then RecordCreatedBy = CurrentEditor

        SaveToEntry = New DatabaseEntryCollection()
        With SaveToEntry
            .Add("recordcreateddate", AsDateShort(RecordCreatedDate))
            .Add("recordcreatedby", RecordCreatedBy)
            .Add("lasteditdate", AsDateShort(LastEditDate))
            .Add("editor", CurrentEditor)
        End With
        ' Clearing CurrentEditor means the next save falls back to the signed-in user again unless
        ' Editor is set first.
        LastEditor = CurrentEditor
        CurrentEditor = ""
    End Function
End Class
''' <summary>
''' Adds a one-letter status code: "A" for active, "I" for inactive and "D" for deleted.
''' </summary>
Public MustInherit Class objBaseEntryWithStatus
    Inherits objBaseEntry
    Private pStatus As String = ""
    Private pOrigStatus As String = ""
    Protected Overridable Property Status As String
        Get
            Return pStatus
        End Get
        Set(value As String)
            ' Captures the first non-empty value assigned, normally the one loaded from the
            ' database. Assigning "" leaves it empty, so the next value is captured instead.
            If pOrigStatus = "" Then pOrigStatus = value
            pStatus = value
        End Set
    End Property

    ''' <summary>
    ''' Only "A" counts as active. Setting False writes "I", so a deleted or blank record reads as
    ''' neither active nor inactive.
    ''' </summary>
    Public Overridable Property IsActive As Boolean
        Get
            Return Status = "A"
        End Get
        Set(value As Boolean)
            Status = IIf(value, "A", "I")
        End Set
    End Property
    Public ReadOnly Property IsInactive As Boolean
        Get
            Return Status = "I"
        End Get
    End Property
    Public Property IsDeleted As Boolean
        Get
            Return Status = "D"
        End Get
        Set(value As Boolean)
            ' Assigning False does nothing, so a deleted record comes back only by setting
            ' IsActive or Status.
            If value Then Status = "D"
        End Set
    End Property
    Public Overridable Sub unusedReset()
        pOrigStatus = pStatus
    End Sub

    Protected Overrides Sub LoadFromEntry(DBrecord As BaseDatabaseRecord)
        MyBase.LoadFromEntry(DBrecord)

        ' Goes through the Status property so the first load also records pOrigStatus.
        Status = DBrecord.Entry("status")
    End Sub
    Protected Overrides Function SaveToEntry() As DatabaseEntryCollection
        SaveToEntry = MyBase.SaveToEntry()
        With SaveToEntry
            .Add("status", Status)
        End With

    End Function
End Class
''' <summary>
''' Donor-level identity and contact contract shared by every donor kind. Subclasses supply the
''' names, addresses and email lists, while this class stores RecordID and the transaction link.
''' </summary>
Public MustInherit Class objDonorEntity
    Inherits objBaseEntryWithStatus

    Private pRecordID As String = ""
    Private pOrigRecordID As String = ""
    Public Overridable Property RecordID As String
        Get
            Return pRecordID
        End Get
        Set(value As String)
            pRecordID = value
            ' Keeps the first non-empty record ID. Later changes leave it untouched, so subclasses
            ' can still reach the ID the record had when it was loaded.
            If pOrigRecordID.Length = 0 Then pOrigRecordID = pRecordID
        End Set
    End Property
    Protected ReadOnly Property OrigRecordID As String
        Get
            Return pOrigRecordID
        End Get
    End Property
    Public MustOverride Property Name As String
    Public ID As String = ""
    ''' <summary>
    ''' Joins the record ID and ID with trailing separators. For example, RecordID "123" and ID "7"
    ''' give "123@7@", and an empty ID gives "123@@".
    ''' </summary>
    Public ReadOnly Property DonorID As String
        Get
            Return RecordID & "@" & ID & "@"
        End Get
    End Property
    Public ReadOnly Property HasID As Boolean
        Get
            ' In VB a Nothing string compares equal to "", so HasID is False for both.
            Return ID <> ""
        End Get
    End Property
    Public Overridable ReadOnly Property NameForFile As String
        Get
            Return LegalFileName(RecordName)
        End Get
    End Property
    Public Overridable ReadOnly Property NameForReport As String
        Get
            Return RecordName
        End Get
    End Property
    Public MustOverride ReadOnly Property RecordName As String
    Public MustOverride ReadOnly Property AddresseeName As String
    Public ContribsLink As Integer = 0
    Public MustOverride ReadOnly Property MailingAddress As String
    Public MustOverride ReadOnly Property EmailAddressList As Collection
    ''' <summary>
    ''' Reads the overridable list on every call, so in the household this rebuilds the collection
    ''' each time.
    ''' </summary>
    Public ReadOnly Property HasEmailAddress As Boolean
        Get
            Return EmailAddressList.Count > 0
        End Get
    End Property
    ''' <summary>
    ''' By default every address counts as primary. The household narrows this to primary
    ''' congregants only.
    ''' </summary>
    Public Overridable ReadOnly Property PrimaryEmailAddressList As Collection
        Get
            Return EmailAddressList
        End Get
    End Property
    Public ReadOnly Property HasPrimaryEmailAddress As Boolean
        Get
            Return PrimaryEmailAddressList.Count > 0
        End Get
    End Property
    Public ReadOnly Property HasTransactions As Boolean
        Get
            ' Zero or negative link values both mean no transactions.
            Return ContribsLink > 0
        End Get
    End Property
    ''' <summary>
    ''' Not stored at this level. The household loads and saves it under "paperstatements".
    ''' </summary>
    Public SendPaperStatements As Boolean
    Protected Overrides Sub LoadFromEntry(DBrecord As BaseDatabaseRecord)
        MyBase.LoadFromEntry(DBrecord)

        RecordID = DBrecord.Entry("recordid")
        ContribsLink = ToInteger(DBrecord.Entry("contribslink"))
    End Sub
    Protected Overrides Function SaveToEntry() As DatabaseEntryCollection
        SaveToEntry = MyBase.SaveToEntry()
        With SaveToEntry
            .Add("recordid", RecordID)
            .Add("contribslink", ContribsLink)
        End With

    End Function
    Public MustOverride ReadOnly Property IsBaseRecord As Boolean
    Public MustOverride ReadOnly Property IsHousehold As Boolean
    Public MustOverride ReadOnly Property IsInternal As Boolean
    Public MustOverride Sub Update()

End Class
''' <summary>
''' Adds a postal address and phone number, plus a lookup name whose first value is kept for change
''' detection.
''' </summary>
Public MustInherit Class objBaseRecord
    Inherits objDonorEntity

    Public MustOverride ReadOnly Property IsAnonymous As Boolean
    Public MustOverride Property LookupName As String
    Public Overrides ReadOnly Property IsBaseRecord As Boolean
        Get
            Return True
        End Get
    End Property
    Public StreetAddress As String = ""
    Public City As String = ""
    Public State As String = ""
    Private pZipCode As String = ""
    Protected pOrigLookupName As String = ""
    ''' <summary>
    ''' Compares the first lookup name seen, case-insensitively, with the current one. For a
    ''' household the current one is rebuilt from the primary congregants.
    ''' </summary>
    Public ReadOnly Property LookupNameHasChanged As Boolean
        Get
            Return pOrigLookupName <> LookupName
        End Get
    End Property
    Public Property ZipCode As String
        Get
            Return pZipCode
        End Get
        Set(value As String)
            ' Values of five or more characters and empty values are kept as given. Shorter ones
            ' are left-padded with zeros, so "123" becomes "00123".
            If value.Length = 0 Or value.Length >= 5 Then
                pZipCode = value
            Else
                pZipCode = Right("00000" & value, 5)
            End If
        End Set
    End Property
    Public PhoneNumber As String = ""
    Public Overrides ReadOnly Property MailingAddress As String
        Get
            ' Street on the first line, then city, state and zip separated by spaces. For example:
            ' "1 Main St" + vbLf + "Town ST 00123".
            Return StreetAddress & vbLf & City & " " & State & " " & ZipCode
        End Get
    End Property
    ''' <summary>
    ''' Gives the base class "recordid" as the field name for its query.
    ''' </summary>
    Protected Overrides ReadOnly Property DatabaseQuery As String
        Get
            Return "recordid"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return LookupName
    End Function
    Protected Overrides Sub LoadFromEntry(DBrecord As BaseDatabaseRecord)
        MyBase.LoadFromEntry(DBrecord)
        StreetAddress = DBrecord.Entry("address")
        City = DBrecord.Entry("city")
        State = DBrecord.Entry("state")
        ' Assigned through the property so stored short zips are zero-padded on load.
        ZipCode = DBrecord.Entry("zip")
        PhoneNumber = DBrecord.Entry("phone")
    End Sub
    Protected Overrides Function SaveToEntry() As DatabaseEntryCollection
        SaveToEntry = MyBase.SaveToEntry()
        With SaveToEntry
            .Add("address", StreetAddress)
            .Add("city", City)
            .Add("state", State)
            .Add("zip", ZipCode)
            .Add("phone", PhoneNumber)
        End With

    End Function
End Class
''' <summary>
''' A household donor whose names and contact details are derived from the objIndividual items in
''' Congregants and Children. Every item in those collections must be an objIndividual, because each
''' loop casts its items to that type.
''' </summary>
Public Class objHousehold
    Inherits objBaseRecord

    Sub New(DB As DatabaseInstance)
        DBinstance = DB
        ' Setting IsActive makes a new household start with status "A", and that also becomes its
        ' original status.
        IsActive = True
    End Sub
    Sub New(ByVal [record] As BaseDatabaseRecord)
        ' Fills the object from an existing record through the whole load chain, from the audit
        ' fields down to the household fields.
        LoadFromEntry([record])
    End Sub
    Public Overrides ReadOnly Property IsHousehold As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides ReadOnly Property IsInternal As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides ReadOnly Property IsAnonymous As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The base ID is set first, so PrimaryChildren is then filtered with IsAssociated against the
    ''' new ID. During loading both collections are still empty, so only the base value changes.
    ''' </summary>
    Public Overrides Property RecordID As String
        Get
            Return MyBase.RecordID
        End Get
        Set(value As String)
            MyBase.RecordID = value
            For Each ind As objIndividual In Congregants
                ind.RecordID = value
            Next
            For Each ind As objIndividual In PrimaryChildren
                ind.RecordID = value
            Next
        End Set
    End Property
    ''' <summary>
    ''' Built from the first two primary congregants in collection order. For example, Smith John
    ''' and Smith Mary give "SMITH, John &amp; Mary", while Smith John and Jones Mary give "SMITH,
    ''' John &amp; JONES, Mary". The last-name match ignores case.
    ''' </summary>
    Public Overrides Property LookupName As String
        Get
            Dim newLookupName As String
            With PrimaryCongregants
                If .Count > 0 Then
                    Dim ind1 As objIndividual = .Item(1)
                    newLookupName = UCase(ind1.LastName) & ", " & ind1.FirstName
                    If .Count > 1 Then
                        Dim ind2 As objIndividual = .Item(2)
                        If ind2.LastName = ind1.LastName Then
                            newLookupName = newLookupName & " & " & ind2.FirstName
                        Else
                            newLookupName = newLookupName & " & " & UCase(ind2.LastName) & ", " & ind2.FirstName
                        End If
                    End If
                Else
                    newLookupName = pOrigLookupName
                End If
            End With
            Return newLookupName
        End Get
        Set(value As String)
            ' Only the first non-empty value is kept. After that, the lookup name changes only
            ' through the congregants.
            If pOrigLookupName = "" Then pOrigLookupName = value
        End Set
    End Property
    ''' <summary>
    ''' Assignments to Name are ignored, because the name always comes from RecordName.
    ''' </summary>
    Public Overrides Property Name As String
        Get
            Return RecordName
        End Get
        Set(value As String)

        End Set
    End Property
    ''' <summary>
    ''' With congregants loaded, two or more primaries give "short1/short2" and one primary gives
    ''' its short name.
    ''' </summary>
    Public Overrides ReadOnly Property RecordName As String
        Get
            With Congregants
                If .Count > 0 Then
                    With PrimaryCongregants
                        If .Count > 1 Then
                            Dim ind1 As objIndividual = .Item(1)
                            Dim ind2 As objIndividual = .Item(2)
                            RecordName = ind1.ShortName & "/" & ind2.ShortName
                        Else
                            ' When none are primary this falls back to the first congregant. VB
                            ' Collection indexes start at 1.
                            Dim ind1 As objIndividual = If(.Count > 0, .Item(1), Congregants.Item(1))
                            RecordName = ind1.ShortName
                        End If
                    End With

                Else
                    ' Without a comma before any "&", that first part is used as it is. Example: "SMITH,
                    ' John & Mary" gives "J.SMITH/M.SMITH", and the second person reuses the first
                    ' last name when their part has no comma.
                    Dim temp() As String = Split(pOrigLookupName, "&")
                    Dim name1() As String = Split(temp(0), ",")
                    Dim LName As String = name1(0)
                    If name1.Length > 1 Then
                        RecordName = Left(name1(1).Trim, 1) & "." & LName
                    Else
                        RecordName = LName
                    End If

                    ' Only the first two "&" parts are used. Any later part is ignored.
                    If temp.Length > 1 Then
                        Dim name2() As String = Split(temp(1), ",")
                        If name2.Length > 1 Then
                            RecordName = RecordName & "/" & Left(name2(1).Trim, 1) & "." & name2(0)
                        Else
                            RecordName = RecordName & "/" & Left(name2(0).Trim, 1) & "." & LName
                        End If
                    End If
                End If
            End With
        End Get
    End Property
    Public ReadOnly Property Retrieved As Boolean
        Get
            ' True once any congregant has been added. Loading the record itself adds none.
            Return Congregants.Count > 0
        End Get
    End Property
    Public HouseholdName As String = ""

    Public Congregants As New Collection
    ''' <summary>
    ''' A new collection is built on every read, in Congregants order. Which two people count as
    ''' "first" therefore depends on insertion order.
    ''' </summary>
    Public ReadOnly Property PrimaryCongregants As Collection
        Get
            PrimaryCongregants = New Collection
            For Each ind As objIndividual In Congregants
                With ind
                    If .IsPrimary Then PrimaryCongregants.Add(ind)
                End With
            Next
        End Get
    End Property
    Public ReadOnly Property Members As Collection
        Get
            Members = New Collection
            For Each ind As objIndividual In Congregants
                If ind.IsMember Then Members.Add(ind)
            Next
        End Get
    End Property

    Public Children As New Collection
    ''' <summary>
    ''' Children associated with this record ID are left out. These are the children whose RecordID
    ''' the setter keeps in step.
    ''' </summary>
    Public ReadOnly Property PrimaryChildren As Collection
        Get
            PrimaryChildren = New Collection
            For Each ind As objIndividual In Children
                If Not ind.IsAssociated(RecordID) Then PrimaryChildren.Add(ind)
            Next
        End Get
    End Property
    ''' <summary>
    ''' Congregant minors come first, then minors among the primary children. Someone who is in both
    ''' collections appears twice.
    ''' </summary>
    Public ReadOnly Property PrimaryMinors As Collection
        Get
            PrimaryMinors = New Collection
            For Each ind As objIndividual In Congregants
                If ind.IsMinor Then PrimaryMinors.Add(ind)
            Next
            For Each ind As objIndividual In PrimaryChildren
                If ind.IsMinor Then PrimaryMinors.Add(ind)
            Next
        End Get
    End Property

    ''' <summary>
    ''' Needs at least one primary congregant, since Item(1) on an empty Collection raises an error.
    ''' Smith and Jones give "Smith/Jones", while two Smiths give "Smith".
    ''' </summary>
    Public ReadOnly Property FamilyName As String
        Get
            With PrimaryCongregants
                Dim ind As objIndividual = .Item(1)
                FamilyName = ind.LastName
                ind = Nothing
                If .Count > 1 Then
                    ind = .Item(2)
                    If ind.LastName <> FamilyName Then FamilyName = FamilyName & "/" & ind.LastName
                    ind = Nothing
                End If
            End With
        End Get
    End Property
    Public Overrides ReadOnly Property NameForFile() As String
        Get
            If PrimaryCongregants.Count > 0 Then
                Dim ind As objIndividual = PrimaryCongregants.Item(1)
                ' Falls back to the literal "file" when no primary congregant exists.
                Return LegalFileName(ind.ShortName)
            End If
            Return "file"
        End Get
    End Property
    ''' <summary>
    ''' Each of the first two primaries appears as last-first short name followed by affiliation in
    ''' parentheses, joined by "; ". At least one primary is required.
    ''' </summary>
    Public Overrides ReadOnly Property NameForReport As String
        Get
            With PrimaryCongregants
                Dim ind As objIndividual = .Item(1)
                NameForReport = ind.ShortNameLastFirst & " (" & ind.AffiliationType & ")"
                ind = Nothing
                If .Count > 1 Then
                    ind = .Item(2)
                    NameForReport = NameForReport & "; " & ind.ShortNameLastFirst & " (" & ind.AffiliationType & ")"
                    ind = Nothing
                End If
            End With
        End Get
    End Property
    ''' <summary>
    ''' Puts the full names on separate lines with vbLf, the same separator MailingAddress uses. At
    ''' least one primary is required.
    ''' </summary>
    Public Overrides ReadOnly Property AddresseeName As String
        Get
            With PrimaryCongregants
                Dim ind As objIndividual = .Item(1)
                AddresseeName = ind.FullName
                ind = Nothing
                If .Count > 1 Then
                    ind = .Item(2)
                    AddresseeName = AddresseeName & vbLf & ind.FullName
                    ind = Nothing
                End If
            End With
        End Get
    End Property
    Public ReadOnly Property IsMemberHousehold As Boolean
        Get
            For Each ind As objIndividual In Congregants
                If ind.IsMember Then Return True
            Next
            Return False
        End Get
    End Property
    ''' <summary>
    ''' The affiliation-type list is scanned in its own order, and the first household type held by
    ''' any congregant is returned. The list order therefore sets the priority, not the congregant
    ''' order. Returns "" when nothing matches.
    ''' </summary>
    Public ReadOnly Property HouseholdAffiliationType As String
        Get
            With Congregants
                For Each atype As objAffiliationType In Databases.Households.AffiliationTypes
                    With atype
                        If .IsHouseholdType Then
                            For Each ind As objIndividual In Congregants
                                If ind.AffiliationType = .ID Then Return .ID
                            Next
                        End If
                    End With
                Next
            End With
            Return ""
        End Get
    End Property
    Public ReadOnly Property HasActiveEmail As Boolean
        Get
            For Each ind As objIndividual In Congregants
                If ind.EmailActive Then Return True
            Next
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Collects every non-blank congregant address and keeps duplicates. The base HasEmailAddress
    ''' counts this list.
    ''' </summary>
    Public Overrides ReadOnly Property EmailAddressList As Collection
        Get
            EmailAddressList = New Collection
            For Each ind As objIndividual In Congregants
                With ind
                    If IsNotBlank(.EmailAddress) Then EmailAddressList.Add(.EmailAddress)
                End With
            Next
        End Get
    End Property

    ''' <summary>
    ''' Same as EmailAddressList but limited to primary congregants. The base HasPrimaryEmailAddress
    ''' uses it.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryEmailAddressList As Collection
        Get
            PrimaryEmailAddressList = New Collection
            For Each ind As objIndividual In PrimaryCongregants
                With ind
                    If IsNotBlank(.EmailAddress) Then PrimaryEmailAddressList.Add(.EmailAddress)
                End With
            Next
        End Get
    End Property
    Public ReadOnly Property HasREPrimaryContact As Boolean
        Get
            For Each ind As objIndividual In Congregants
                If ind.IsREPrimaryContact Then Return True
            Next
            Return False
        End Get
    End Property

    Public SecondAddress As String = ""
    Public Notes As String = ""
    Public SendPaperNewsletter As Boolean
    Public AffirmedDate As Date? = Nothing
    Public FirstVisitDate As Date? = Nothing
    Public ContactedDate As Date? = Nothing
    Public ContactedBy As String = ""
    Public RemovedDate As Date? = Nothing
    Public RemovedReason As String = ""

    Protected Overrides Sub LoadFromEntry(DBrecord As BaseDatabaseRecord)
        MyBase.LoadFromEntry(DBrecord)
        ' RecordID has already been set by the base load while the collections are still empty.
        ' This assignment only seeds pOrigLookupName, and only if it is still blank.
        LookupName = DBrecord.Entry("lookupname")
        Dim temp() As String = Split(LookupName, ",")
        ' Takes the text before the first comma. "SMITH, John & Mary" gives "SMITH", and a name
        ' without a comma is used whole.
        HouseholdName = temp(0)
        SecondAddress = MultilineStringWIN(DBrecord.Entry("secondaddress"))
        Notes = MultilineStringWIN(DBrecord.Entry("notes"))
        SendPaperStatements = ToBoolean(DBrecord.Entry("paperstatements"))
        SendPaperNewsletter = ToBoolean(DBrecord.Entry("papernewsletter"))
        AffirmedDate = ToDate(DBrecord.Entry("affirmeddate"))
        FirstVisitDate = ToDate(DBrecord.Entry("firstvisitdate"))
        ContactedDate = ToDate(DBrecord.Entry("contacteddate"))
        ContactedBy = DBrecord.Entry("contactedby")
        RemovedDate = ToDate(DBrecord.Entry("removeddate"))
        RemovedReason = DBrecord.Entry("removedreason")

    End Sub
    Protected Overrides Function SaveToEntry() As DatabaseEntryCollection
        SaveToEntry = MyBase.SaveToEntry()
        With SaveToEntry
            ' Writes the rebuilt lookup name whenever primary congregants exist, so the stored
            ' value follows changes to the congregants.
            .Add("lookupname", LookupName)
            .Add("secondaddress", SecondAddress)
            .Add("notes", Notes)
            .Add("paperstatements", AsBoolean(SendPaperStatements))
            .Add("papernewsletter", AsBoolean(SendPaperNewsletter))
            .Add("affirmeddate", AsDateShort(AffirmedDate))
            .Add("firstvisitdate", AsDateShort(FirstVisitDate))
            .Add("contacteddate", AsDateShort(ContactedDate))
            .Add("contactedby", ContactedBy)
            .Add("removeddate", AsDateShort(RemovedDate))
            .Add("removedreason", RemovedReason)
        End With

    End Function
    Public Overrides Sub Update()
        SaveToDatabase()
    End Sub
    Public Function Copy() As objHousehold
        ' MemberwiseClone is shallow. The copy shares the same Congregants and Children collection
        ' objects, so changes to their contents show in both.
        Copy = MemberwiseClone()
    End Function
End Class
