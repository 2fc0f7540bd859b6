' Models one person, optionally linked to a household record, with name formatting, age and
' affiliation tests, email status and persistence. Values come in through LoadFromEntry, which
' maps each database column onto a public field after the base class loads its own. They go out
' through SaveToEntry, which writes the same column names back, and Update saves through
' SaveToDatabase. Option Compare Text makes the = and InStr comparisons here case-insensitive, so
' gender, affiliation and term codes match in either case. The file also defines
' objAffiliationType, a list entry using objBaseList's persistence.
Option Compare Text

Imports ConstantContactBO
Imports ConstantContactUtility

Partial Public Class objIndividual
   Inherits objDonorEntity
   Implements IComparer(Of objIndividual)
   Implements IComparable(Of objIndividual)
   ' persistent data
   Public Title As String = ""
   Public FirstName As String = ""
   Public LastName As String = ""
   Public Suffix As String = ""
   Public BirthDate As Date? = Nothing
   Public Gender As String = ""
   Public AffiliationType As String = ""
   Public AffiliationYear As Integer
   Public IsPrimary As Boolean
   Public PhoneNumber As String = ""
   Public EmailAddress As String = ""
   Public Position As String = ""
   Public Term As String = ""
   Public Profession As String = ""
   Public Grade As String = ""
   Public School As String = ""
   Public Notes As String = ""
   Public Alert As Boolean = False
   Public ConstantContactID As String = ""
   Public SharedConstantContactID As Boolean = False
   Public ConstantContactStatus As ContactStatus = ContactStatus.NotSet
   Public MissedConstantContactUpdate As Boolean = False
   Public ConstantContactMatched As Boolean = False
   Public EmailLists As New Collection
   Public Interests As New BitArray(64)
   Public Skills As New BitArray(64)
   Public UUCourse As Boolean
   Public COAYear As String = ""
   Public IsREPrimaryContact As Boolean
   Public REPickup As Boolean

   ' historical data
   Public FirstYear As String = ""
   ''' <summary>
   ''' The array is indexed 0 through 4, but only slots 1 to 4 are read, written and persisted,
   ''' through the OWLYear default property; other indexes throw IndexOutOfRangeException.
   ''' </summary>
   Private pOWLYear(4) As String

   Public AssociatedRecordID As String = ""

   Public StartedMembershipDate As Date? = Nothing
   Public EndedMembershipDate As Date? = Nothing
   Public EndedMembershipReason As String = ""
   Public RemovedDate As Date? = Nothing
   Public RemovedReason As String = ""
   Public IsHouseholdName As Boolean = False

   ' Non-persistent data

   Public Const DefaultCongregantBirthYear As Integer = 1900

   Const STAFFTERM As String = "staff"

   ''' <summary>
   ''' Passing IsNewChild starts AffiliationType as "C", which makes IsChild true.
   ''' </summary>
   Public Sub New(ByVal DB As DatabaseInstance, ByVal MyRecordID As String, Optional ByVal IsNewChild As Boolean = False)
      DBinstance = DB
      IsActive = True
      RecordID = MyRecordID
      If IsNewChild Then AffiliationType = "C"
   End Sub

   Public Sub New(ByVal record As BaseDatabaseRecord)
      ' Field initializers have already run by this point, so the values loaded here are kept.
      LoadFromEntry(record)
   End Sub

   Public Overrides Function ToString() As String
      ' Only a deleted child gets the " [child]" tag; everyone else shows FullName through Name.
      If IsChild AndAlso IsDeleted Then
         Return Name & " [child]"
      End If
      Return Name
   End Function

   ''' <summary>
   ''' An individual is never a base or household record and counts as internal; its mailing address
   ''' is empty.
   ''' </summary>
   Public Overrides ReadOnly Property IsBaseRecord As Boolean
      Get
         Return False
      End Get
   End Property

   Public Overrides ReadOnly Property IsHousehold As Boolean
      Get
         Return False
      End Get
   End Property

   Public Overrides ReadOnly Property IsInternal As Boolean
      Get
         Return True
      End Get
   End Property

   Public Overrides ReadOnly Property MailingAddress As String
      Get
         Return ""
      End Get
   End Property

   Public ReadOnly Property NameTitle As String
      Get
         ' Title gets a trailing space, and suffix a leading comma, only when non-empty.
         If Title.Length > 0 Then
            Return Title & " "
         End If
         Return ""
      End Get
   End Property

   Public ReadOnly Property NameSuffix As String
      Get
         If Suffix.Length > 0 Then
            Return ", " & Suffix
         End If
         Return ""
      End Get
   End Property

   Public ReadOnly Property TitleFirstName As String
      Get
         Return NameTitle & FirstName
      End Get
   End Property

   Public ReadOnly Property LastNameSuffix As String
      Get
         Return LastName & NameSuffix
      End Get
   End Property

   Public ReadOnly Property ShortName As String
      Get
         ' Left returns an empty string for an empty first name, giving ".Y" for last name Y.
         Return Left(FirstName, 1) & "." & LastName
      End Get
   End Property

   Public ReadOnly Property ShortNameLastFirst As String
      Get
         Return LastName & "," & Left(FirstName, 1)
      End Get
   End Property

   Public ReadOnly Property FullName As String
      Get
         ' Trim drops the gap left by missing parts: title Dr, first X, last Y, suffix Jr gives
         ' "Dr X Y, Jr"; a first name X alone gives "X".
         Return Trim(TitleFirstName & " " & LastNameSuffix)
      End Get
   End Property

   ''' <summary>
   ''' Name is always derived from the name parts and anything assigned to it is discarded, so
   ''' callers must set FirstName, LastName and the rest instead.
   ''' </summary>
   Public Overrides Property Name As String
      Get
         Return FullName
      End Get
      Set(value As String)

      End Set
   End Property

   Public Overrides ReadOnly Property RecordName As String
      Get
         Return ShortName
      End Get
   End Property

   Public Overrides ReadOnly Property AddresseeName As String
      Get
         Return Name
      End Get
   End Property

   Public Overrides ReadOnly Property NameForReport As String
      Get
         ' Example: last Y, first X, type M gives "Y,X (M)".
         Dim NameText As String = ShortNameLastFirst & " (" & AffiliationType & ")"
         Return NameText
      End Get
   End Property

   Public ReadOnly Property Age As Integer?
      Get
         ' Birth year 1900 is the default placeholder and yields no age. Otherwise days are
         ' divided by 365.25 and floored: 3,852 days gives 10.55, so the age is 10.
         If BirthDate.HasValue AndAlso BirthDate.Value.Year <> DefaultCongregantBirthYear Then
            Age = CInt(Int(DateDiff(DateInterval.Day, BirthDate.Value, Now()) / 365.25))
         End If
      End Get
   End Property

   Public Property IsMale As Boolean
      Get
         Return (Gender = "M")
      End Get
      Set(value As Boolean)
         ' Assigning False does nothing; Gender only changes when a sex is asserted, and the same
         ' holds for IsFemale.
         If value Then
            Gender = "M"
         End If
      End Set
   End Property

   Public Property IsFemale As Boolean
      Get
         Return (Gender = "F")
      End Get
      Set(value As Boolean)
         If value Then
            Gender = "F"
         End If
      End Set
   End Property

   ReadOnly Property Affiliation As String
      Get
         ' An AffiliationYear of zero or less is left off, so type "M" with no year shows just
         ' "M".
         Return AffiliationType & IIf((AffiliationYear > 0), AffiliationYear, "").ToString
      End Get
   End Property

   Public ReadOnly Property IsMember As Boolean
      Get
         Return (AffiliationType = "M")
      End Get
   End Property

   Public ReadOnly Property IsYouth As Boolean
      Get
         Return (AffiliationType = "Y")
      End Get
   End Property

   Public ReadOnly Property IsChild As Boolean
      Get
         Return (AffiliationType = "C")
      End Get
   End Property

   Public ReadOnly Property IsMinor As Boolean
      Get
         If Age.HasValue Then
            ' A known age decides, and 18 still counts as a minor; only without a usable birth
            ' date does the C or Y affiliation decide.
            Return Age <= 18
         End If
         Return IsChild Or IsYouth
      End Get
   End Property

   Public Property IsStaff As Boolean
      Get
         Return Term = STAFFTERM
      End Get
      Set(value As Boolean)
         ' Assigning False leaves Term unchanged.
         If value Then
            Term = STAFFTERM
         End If
      End Set
   End Property

   Public Property COA As Boolean
      Get
         Return Check.IsNotBlank(COAYear)
      End Get
      Set(value As Boolean)
         ' Setting True keeps an existing COA year and only fills a blank one with "Y"; setting
         ' False clears the year.
         If value Then
            If Check.IsBlank(COAYear) Then COAYear = "Y"
         Else
            COAYear = ""
         End If
      End Set
   End Property

   Default Public Property OWLYear(indexval As Integer) As String
      Get
         Return pOWLYear(indexval)
      End Get
      Set(value As String)
         pOWLYear(indexval) = value
      End Set
   End Property

   Public ReadOnly Property Year1Code As String
      Get
         Return OWLYear(1)
      End Get
   End Property
   Public ReadOnly Property Year2Code As String
      Get
         Return OWLYear(2)
      End Get
   End Property
   Public ReadOnly Property Year3Code As String
      Get
         Return OWLYear(3)
      End Get
   End Property
   Public ReadOnly Property Year4Code As String
      Get
         Return OWLYear(4)
      End Get
   End Property

   Public Overrides ReadOnly Property EmailAddressList As Collection
      Get
         Dim CC As New Collection
         ' Holds at most the single EmailAddress. A new Collection is built on each read, so
         ' adding to it changes nothing stored.
         If Check.IsNotBlank(EmailAddress) Then
            CC.Add(EmailAddress)
         End If
         Return CC
      End Get
   End Property

   Public ReadOnly Property EmailActive As Boolean
      Get
         ' An opt-out wins over a present address.
         If EmailOptOut OrElse Not Check.IsNotBlank(EmailAddress) Then
            Return False
         Else
            Return True
         End If
      End Get
   End Property

   Public Property EmailOptOut As Boolean
      Get
         Return (ConstantContactStatus = ContactStatus.OptOut)
      End Get
      Set(value As Boolean)
         ' Clearing the opt-out sets Active, replacing any other status such as NotSet.
         ConstantContactStatus = IIf(value, ContactStatus.OptOut, ContactStatus.Active)
      End Set
   End Property

   Public ReadOnly Property HasAssociatedHousehold As Boolean
      Get
         ' Any non-empty AssociatedRecordID counts as a household link.
         Return AssociatedRecordID.Length > 0
      End Get
   End Property

   Public ReadOnly Property IsAssociated(ByVal HH_RecordID As String) As Boolean
      Get
         ' Text comparison makes this match regardless of letter case.
         Return (HH_RecordID = AssociatedRecordID)
      End Get
   End Property

   Public ReadOnly Property SortKey As String
      Get
         ' Children sort purely by last then first name. Others get the primary flag, the
         ' household-name flag, then the 1-based position of AffiliationType in the household
         ' ordered list (0 if absent). For example, a primary, non-household-name individual at
         ' position 3 gives "123" followed by LastName, a comma and FirstName.
         If IsChild Then
            Return LastName & "," & FirstName
         End If
         Return IIf(IsPrimary, "1", "2").ToString & IIf(IsHouseholdName, "1", "2").ToString &
                 InStr(Databases.Households.AffiliationTypesOrderedList, AffiliationType) & LastName & "," & FirstName
      End Get
   End Property

   Public Function CompareIndividualTo(ByVal otherIndividual As objIndividual) As Integer
      ' String.CompareTo uses culture-sensitive comparison rather than Option Compare Text.
      Return SortKey.CompareTo(otherIndividual.SortKey)
   End Function

   Public Function CompareLastNameTo(ByVal CompareName As String) As Boolean
      Return LastName = CompareName
   End Function

   Public Overloads Function Compare(x As objIndividual, y As objIndividual) As Integer Implements IComparer(Of objIndividual).Compare
      ' Both interface implementations order only by LastName, unlike CompareIndividualTo, which
      ' uses SortKey.
      Return x.LastName.CompareTo(y.LastName)
   End Function

   Public Overloads Function CompareTo(x As objIndividual) As Integer Implements IComparable(Of objIndividual).CompareTo
      Return LastName.CompareTo(x.LastName)
   End Function

   Public Overrides Sub Update()
      SaveToDatabase()
   End Sub

   Public Function Copy() As objIndividual
      ' MemberwiseClone is shallow. The copy shares the EmailLists collection, the Skills and
      ' Interests BitArrays and the OWL year array with this instance, so changing them in place
      ' affects both.
      Return CType(Me.MemberwiseClone(), objIndividual)
   End Function

   ' utilities

   Protected Overrides ReadOnly Property DatabaseQuery As String
      Get
         Return "id"
      End Get
   End Property

   Protected Overrides Sub LoadFromEntry(DBrecord As BaseDatabaseRecord)
      ' Base fields load first, and every column read below must match a key that SaveToEntry
      ' writes.
      MyBase.LoadFromEntry(DBrecord)
      With DBrecord
         ID = .Entry("id")
         Title = .Entry("title")
         FirstName = .Entry("firstname")
         LastName = .Entry("lastname")
         Suffix = .Entry("suffix")
         BirthDate = Value.ToDate(.Entry("birthdate"))
         Gender = .Entry("gender")
         AffiliationType = .Entry("affiliationtype")
         AffiliationYear = Value.ToLong(.Entry("affiliationyear"))
         IsPrimary = Value.ToBoolean(.Entry("primary"))
         PhoneNumber = .Entry("phone")
         EmailAddress = Trim(.Entry("email"))
         ConstantContactID = Replace(.Entry("constantcontactid"), ",", "")  ' remove due to recording error
         SharedConstantContactID = Value.ToBoolean(.Entry("sharedconstantcontactid"))
         ConstantContactStatus = Value.ToInteger(.Entry("constantcontactstatus"))
         MissedConstantContactUpdate = Value.ToBoolean(.Entry("missedconstantcontactupdate"))
         Position = .Entry("position")
         Term = .Entry("term")
         Profession = .Entry("profession")
         Grade = .Entry("grade")
         School = .Entry("school")
         Notes = Value.MultilineStringWIN(.Entry("notes"))
         Alert = Value.ToBoolean(.Entry("alert"))
         ' The loaded BitArrays replace the 64-bit defaults created by the field initializers.
         Skills = Value.HexToBitArray(.Entry("skills"))
         Interests = Value.HexToBitArray(.Entry("interests"))
         UUCourse = Value.ToBoolean(.Entry("uucourse"))
         COAYear = .Entry("coayear")
         IsREPrimaryContact = Value.ToBoolean(.Entry("reprimarycontact"))
         REPickup = Value.ToBoolean(.Entry("repickup"))
         ' A primary RE contact always counts as doing pickup, whatever the stored repickup value;
         ' the forced True is also saved back by SaveToEntry.
         If IsREPrimaryContact Then REPickup = True
         FirstYear = .Entry("firstyear")
         OWLYear(1) = .Entry("owlyear1")
         OWLYear(2) = .Entry("owlyear2")
         OWLYear(3) = .Entry("owlyear3")
         OWLYear(4) = .Entry("owlyear4")
         AssociatedRecordID = .Entry("assocrecordid")
         StartedMembershipDate = Value.ToDate(.Entry("startedmembershipdate"))
         EndedMembershipDate = Value.ToDate(.Entry("endedmembershipdate"))
         EndedMembershipReason = .Entry("endedmembershipreason")
         RemovedDate = Value.ToDate(.Entry("removeddate"))
         RemovedReason = .Entry("removedreason")
      End With
   End Sub

   Protected Overrides Function SaveToEntry() As DatabaseEntryCollection
      ' Writes the same keys LoadFromEntry reads; the key order differs, which is harmless because
      ' loading looks each value up by name.
      Dim DBentries As DatabaseEntryCollection = MyBase.SaveToEntry()
      With DBentries
         .Add("id", ID)
         .Add("title", Title)
         .Add("firstname", FirstName)
         .Add("lastname", LastName)
         .Add("suffix", Suffix)
         ' Nullable dates, numbers, flags and bit sets are written through Formatted helpers;
         ' LoadFromEntry reads them back with the matching Value converters.
         .Add("birthdate", Formatted.AsDateShort(BirthDate))
         .Add("gender", Gender)
         .Add("affiliationtype", AffiliationType)
         .Add("affiliationyear", Formatted.AsNumberBz(AffiliationYear))
         .Add("phone", PhoneNumber)
         .Add("email", EmailAddress)
         .Add("constantcontactid", ConstantContactID)
         .Add("sharedconstantcontactid", Formatted.AsBoolean(SharedConstantContactID))
         .Add("constantcontactstatus", Formatted.AsNumberBz(ConstantContactStatus))
         .Add("missedconstantcontactupdate", Formatted.AsBoolean(MissedConstantContactUpdate))
         .Add("position", Position)
         .Add("term", Term)
         .Add("primary", Formatted.AsBoolean(IsPrimary))
         .Add("profession", Profession)
         .Add("grade", Grade)
         .Add("school", School)
         .Add("notes", Notes)
         .Add("skills", Formatted.AsHex(Skills))
         .Add("interests", Formatted.AsHex(Interests))
         .Add("uucourse", Formatted.AsBoolean(UUCourse))
         .Add("coayear", COAYear)
         .Add("reprimarycontact", Formatted.AsBoolean(IsREPrimaryContact))
         .Add("repickup", Formatted.AsBoolean(REPickup))
         .Add("alert", Formatted.AsBoolean(Alert))
         .Add("firstyear", FirstYear)
         .Add("owlyear1", OWLYear(1))
         .Add("owlyear2", OWLYear(2))
         .Add("owlyear3", OWLYear(3))
         .Add("owlyear4", OWLYear(4))
         .Add("assocrecordid", AssociatedRecordID)
         .Add("startedmembershipdate", Formatted.AsDateShort(StartedMembershipDate))
         .Add("endedmembershipdate", Formatted.AsDateShort(EndedMembershipDate))
         .Add("endedmembershipreason", EndedMembershipReason)
         .Add("removeddate", Formatted.AsDateShort(RemovedDate))
         .Add("removedreason", RemovedReason)
      End With
      Return DBentries
   End Function

End Class

''' <summary>
''' A list entry describing an affiliation type. Its flags are plain fields, and its overrides add
''' no columns beyond what objBaseList writes.
''' </summary>
Public Class objAffiliationType
   Inherits objBaseList
   Public CanEdit As Boolean = True
   Public IsMemberType As Boolean = False
   Public IsCongregantType As Boolean = True
   Public IsHouseholdType As Boolean = True

   Public Sub New()
      MyBase.New()
      IsActive = True
   End Sub

   Public Sub New(ByVal DB As DatabaseInstance)
      ' Me.New sets IsActive, so every DatabaseInstance constructor yields an active entry.
      Me.New
      DBinstance = DB
   End Sub

   Public Sub New(ByVal DB As DatabaseInstance, ByVal Name As String, ByVal ID As String)
      Me.New(DB)
      Me.Name = Name
      Me.ID = ID
   End Sub

   Public Sub New(ByVal record As BaseDatabaseRecord)
      LoadFromEntry(record)
   End Sub

   Public ReadOnly Property Name_ID As String
      Get
         ' For example, name Member with ID M gives "Member (M)".
         Return Name & " (" & ID & ")"
      End Get
   End Property

   Public Sub Update()
      ' A deleted type has its ID emptied before saving, which feeds into
      ' objBaseList.SaveToEntry's blank-ID check.
      If IsDeleted Then
         ID = ""
      End If
      SaveToDatabase()
   End Sub

   Protected Overrides Sub LoadFromEntry(DBrecord As BaseDatabaseRecord)
      MyBase.LoadFromEntry(DBrecord)
      With DBrecord
      End With
   End Sub

   Protected Overrides Function SaveToEntry() As DatabaseEntryCollection
      Dim DBentries As DatabaseEntryCollection = MyBase.SaveToEntry()
      With DBentries
      End With
      Return DBentries
   End Function

End Class
