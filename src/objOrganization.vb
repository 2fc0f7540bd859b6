Option Compare Text

''' <summary>
''' Organization record with type, contact and email. Remove and Restore only switch the active
''' status and save.
''' </summary>
Public Class objOrganization
    Inherits objBaseRecord

    Public OrganizationType As String = ""
    Public ContactPerson As String = ""
    Public EmailAddress As String = ""

    Private pName As String = ""

    Private Const cAnonymousName = "ANONYMOUS"
    ''' <summary>
    ''' Gives "*ANONYMOUS", which uses the same "*" prefix as
    ''' Database_Organizations.OrgRecordIDFlag. Under Option Compare Text the match ignores case.
    ''' </summary>
    Private Const cAnonymousID = "*" & cAnonymousName

    Public Sub New(DB As DatabaseInstance)
        'Load default values.
        DBinstance = DB
        IsActive = True
    End Sub
    Public Sub New(DBrecord As BaseDatabaseRecord)
        'Load values from record.
        LoadFromEntry(DBrecord)
    End Sub

    Public Overrides ReadOnly Property IsHousehold As Boolean
        Get
            'Organization is not a household.
            Return False
        End Get
    End Property

    Public Overrides Property LookupName() As String
        Get
            Return Name
        End Get
        Set(value As String)
            'Only set if name not yet assigned.
            If (pOrigLookupName = "") Then
                pOrigLookupName = value
            End If
        End Set
    End Property

    Public Overrides Property Name() As String
        Get
            Return pName
        End Get
        Set(value As String)
            'Update value.
            pName = value
        End Set
    End Property

    Public Overrides ReadOnly Property RecordName As String
        Get
            ' Capped at 30 characters, while Name and NameForReport return the full name.
            Return Left(Name, 30)
        End Get
    End Property

    Public Overrides ReadOnly Property NameForReport As String
        Get
            Return Name
        End Get
    End Property

    Public Overrides ReadOnly Property IsAnonymous As Boolean
        Get
            'Return comparison with special record ID (overrides base definition to include organizations).
            Return (RecordID = cAnonymousID)
        End Get
    End Property

    Public ReadOnly Property IsOrganization() As Boolean
        Get
            'Return comparison of type with value stored in record.
            Return (OrganizationType = Database_Organizations.OrganizationTypes.ORGANIZATION)
        End Get
    End Property

    Public ReadOnly Property IsNonProfit() As Boolean
        Get
            'Return comparison of type with value stored in record.
            Return (OrganizationType = Database_Organizations.OrganizationTypes.NONPROFIT)
        End Get
    End Property

    Public ReadOnly Property IsAdjunct() As Boolean
        Get
            'Return comparison of type with value stored in record.
            Return (OrganizationType = Database_Organizations.OrganizationTypes.ADJUNCT)
        End Get
    End Property

    Public Overrides ReadOnly Property IsInternal() As Boolean
        Get
            'Return comparison of type with value stored in record.
            Return (OrganizationType = Database_Organizations.OrganizationTypes.INTERNAL)
        End Get
    End Property

    Public ReadOnly Property IsIndividual() As Boolean
        Get
            'Return comparison of type with value stored in record.
            Return (OrganizationType = Database_Organizations.OrganizationTypes.INDIVIDUAL)
        End Get
    End Property

    Public ReadOnly Property OrganizationTypeName As String
        Get
            'Find type in list.
            For Each ThisEntry As objKeyEntry In Database_Organizations.OrganizationTypeNames
                With ThisEntry
                    ' Option Compare Text makes this key match case-insensitive. The property
                    ' returns "" for an unknown type or before Initialize has filled the list.
                    If (.Key = OrganizationType) Then
                        Return .Name
                    End If
                End With
            Next

            'Not found.
            Return ""
        End Get
    End Property

    Public Overrides ReadOnly Property AddresseeName As String
        Get
            'Format addressee name and contact (if provided).
            Return Name & If(ContactPerson = "", "", vbLf & "Attn: " & ContactPerson)
        End Get
    End Property

    Public Overrides ReadOnly Property EmailAddressList() As Collection
        Get
            'Create collection for list.
            Dim ThisList As New Collection

            'Check if email address provided.
            If IsNotBlank(EmailAddress) Then
                ' No email gives an empty collection, never Nothing.
                ThisList.Add(EmailAddress)
            End If

            Return ThisList
        End Get
    End Property

    Public Sub Remove()
        'Update as inactive.
        IsActive = False
        Update()
    End Sub
    Public Sub Restore()
        'Update as active.
        IsActive = True
        Update()
    End Sub
    Public Overrides Sub Update()
        'Save to database.
        SaveToDatabase()
    End Sub

    Protected Overrides Sub LoadFromEntry(DBrecord As BaseDatabaseRecord)
        'Load values from entry object.
        MyBase.LoadFromEntry(DBrecord)

        With DBrecord
            Name = .Entry("name")
            ' Seeds the original lookup name from the loaded name, so later renames leave it
            ' unchanged.
            LookupName = Name
            OrganizationType = .Entry("type")
            ' A blank type is read as ORG, so the next save writes "ORG" back.
            If IsBlank(OrganizationType) Then
                OrganizationType = Database_Organizations.OrganizationTypes.ORGANIZATION
            End If
            ContactPerson = .Entry("contact")
            EmailAddress = .Entry("email")
            SendPaperStatements = Value.ToBoolean(.Entry("paperstatements"))
        End With
    End Sub
    Protected Overrides Function SaveToEntry() As DatabaseEntryCollection
        'Move values into entry object.
        SaveToEntry = MyBase.SaveToEntry

        With SaveToEntry
            .Add("name", Me.Name)
            .Add("type", OrganizationType)
            .Add("contact", ContactPerson)
            .Add("email", EmailAddress)
            .Add("paperstatements", Formatted.AsBoolean(SendPaperStatements))
        End With
    End Function

End Class
