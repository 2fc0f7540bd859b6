' Holds the congregation's name, address, contact details and tax ID, stored one per row in the
' first column of the Settings worksheet. LoadFromRecord and SaveToRecord move them through a
' 1-based string array indexed by CongregationInfoFields, and Update hands the object to
' Databases.Settings for writing.
Option Compare Text
Public Class objCongregationInfo

    Public Name As String
    Public ShortName As String
    Public Address As String
    Public PhoneNumber As String
    Public EmailAddress As String
    Public ContactPerson As String
    Public TaxIDNumber As String

    Public Sub Update()
        Databases.Settings.Update(Me)
    End Sub

    Public Sub LoadFromRecord(record As String())

        ' Pads a short column with Nothing so every field index exists. Because the parameter is
        ' ByVal, ReDim replaces only the local reference and the caller's array keeps its length.
        ReDim Preserve record(CongregationInfoFields.LAST_FIELD)

        Name = record(CongregationInfoFields.NAME)
        ShortName = record(CongregationInfoFields.SHORTNAME)
        ' Only Address passes through Value.MultilineStringWIN on load; SaveToRecord writes it
        ' back as it is.
        Address = Value.MultilineStringWIN(record(CongregationInfoFields.ADDRESS))
        PhoneNumber = record(CongregationInfoFields.PHONE)
        EmailAddress = record(CongregationInfoFields.EMAIL)
        ContactPerson = record(CongregationInfoFields.CONTACT)
        TaxIDNumber = record(CongregationInfoFields.TAXIDNUMBER)

    End Sub
    Public Function SaveToRecord() As String()

        Dim record(CongregationInfoFields.LAST_FIELD) As String

        'Write the current settings into the database
        record(CongregationInfoFields.NAME) = Name
        record(CongregationInfoFields.SHORTNAME) = ShortName
        record(CongregationInfoFields.ADDRESS) = Address
        record(CongregationInfoFields.PHONE) = PhoneNumber
        record(CongregationInfoFields.EMAIL) = EmailAddress
        record(CongregationInfoFields.CONTACT) = ContactPerson
        record(CongregationInfoFields.TAXIDNUMBER) = TaxIDNumber

        Return record

    End Function
    ''' <summary>
    ''' SHORTNAME is row 7, after TAXIDNUMBER, though it is declared second above. LAST_FIELD must
    ''' track the highest row.
    ''' </summary>
    Private Enum CongregationInfoFields
        NAME = 1
        ADDRESS = 2
        PHONE = 3
        EMAIL = 4
        CONTACT = 5
        TAXIDNUMBER = 6
        SHORTNAME = 7
        LAST_FIELD = 7
    End Enum


End Class
