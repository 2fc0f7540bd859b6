' Holds one row of the Users worksheet as a user account: login name, encrypted password, access
' bits, last sign-in details and per-user email settings. LoadFromEntry maps each named column
' into the fields, and SaveToEntry maps them back under the same names on top of what objBaseEntry
' adds. Update saves through the base class, while Remove deletes the row and empties the Settings
' user cache. A user made with the DatabaseInstance constructor starts from the field defaults,
' while one made from a record is filled by LoadFromEntry.
Option Compare Text
Public Class objDatabaseUser : Inherits objBaseEntry

    Public UserName As String = ""
    Private EncryptedPassword As String = ""
    ''' <summary>
    ''' The stored value is computed with the lowercased UserName as second argument, and
    ''' VerifyPassword recomputes it the same way. UserName should therefore be set before Password,
    ''' and the case of the user name does not matter.
    ''' </summary>
    Public WriteOnly Property Password As String
        Set(value As String)
            EncryptedPassword = Encryption.EncryptPassword(value, UserName.ToLower)
        End Set
    End Property


    Public ResetPassword As Boolean = False
    Public Name As String = ""
    Public EmailAddress As String = ""
    ''' <summary>
    ''' The default size follows Database_MANAGER.UserAccess.Length. LoadFromEntry replaces the
    ''' array with the bits decoded from the access column.
    ''' </summary>
    Public Access As BitArray = New BitArray(Database_MANAGER.UserAccess.Length)
    Public LastSignIn As Date? = Nothing
    Public ClientVersion As String = ""
    Public OSVersion As String = ""
    Public EmailSettings As New objEmailSettings
    Public FiscalYearReminder As Date? = Nothing

    ''' <summary>
    ''' For a new user: only the instance to save into is set, and every field keeps its default.
    ''' </summary>
    Public Sub New(DB As DatabaseInstance)
        DBinstance = DB
    End Sub
    Public Sub New(record As BaseDatabaseRecord)
        LoadFromEntry(record)
    End Sub

    Public ReadOnly Property IsSignedInUser As Boolean
        Get
            ' Option Compare Text makes this match case-insensitive.
            Return UserName = Database_MANAGER.SignedInUserID
        End Get
    End Property

    Public Function VerifyPassword(password As String) As Boolean
        ' CompareOrdinal keeps the check exact, where the = operator under Option Compare Text
        ' would ignore case.
        VerifyPassword = (String.CompareOrdinal(EncryptedPassword, Encryption.EncryptPassword(password, UserName.ToLower)) = 0)
    End Function

    Public Overrides Function ToString() As String
        Return UserName
    End Function

    Public Sub Update()
        SaveToDatabase()
    End Sub
    Public Sub Remove()
        ' Deletes the row by its RecordNumber, then empties the cached user list so the removed
        ' user is not listed again.
        DBinstance.DeleteRecord(RecordNumber)
        Databases.Settings.ResetDatabaseUsers()
    End Sub

    Protected Overrides ReadOnly Property DatabaseQuery As String
        Get
            Return "username"
        End Get
    End Property
    Protected Overrides Sub LoadFromEntry(DBrecord As BaseDatabaseRecord)
        MyBase.LoadFromEntry(DBrecord)

        UserName = Value.To_String(DBrecord.Entry("username"))
        EncryptedPassword = Value.To_String(DBrecord.Entry("password"))
        ResetPassword = Value.ToBoolean(DBrecord.Entry("reset"))
        Name = Value.To_String(DBrecord.Entry("name"))
        EmailAddress = Value.To_String(DBrecord.Entry("email"))
        Access = Value.HexToBitArray(DBrecord.Entry("access"))
        LastSignIn = Value.ToDate(DBrecord.Entry("lastsignin"))
        ClientVersion = Value.To_String(DBrecord.Entry("version"))
        OSVersion = Value.To_String(DBrecord.Entry("osversion"))
        With EmailSettings
            .Enabled = Value.ToBoolean(DBrecord.Entry("emailenabled"))
            .Server = Value.To_String(DBrecord.Entry("emailserver"))
            .Port = Value.ToInteger(DBrecord.Entry("emailport"))
            .SenderName = Value.To_String(DBrecord.Entry("emailsendername"))
            .SenderAddress = Value.To_String(DBrecord.Entry("emailsenderaddress"))
            .ReplyToAddress = Value.To_String(DBrecord.Entry("emailreplytoaddress"))
            .AuthReqd = Value.ToBoolean(DBrecord.Entry("emailauthreqd"))
            .UserID = Value.To_String(DBrecord.Entry("emailuserid"))
            .EncryptedPassword = Value.To_String(DBrecord.Entry("emailpassword"))
            .UseSSL = Value.ToBoolean(DBrecord.Entry("emailusessl"))
            .Timeout = Value.ToInteger(DBrecord.Entry("emailtimeout"))
            ' Comparing an Integer with Nothing tests for 0, so a zero port or timeout falls back
            ' to 25 and 100, the same defaults objEmailSettings starts with.
            If .Port = Nothing Then .Port = 25
            If .Timeout = Nothing Then .Timeout = 100
        End With
        FiscalYearReminder = Value.ToDate(DBrecord.Entry("fiscalyearreminder"))

        ' Every load clears My.Settings.Email_Password and saves the settings file.
        With My.Settings
            .Email_Password = ""
            .Save()
        End With

    End Sub
    Protected Overrides Function SaveToEntry() As DatabaseEntryCollection

        SaveToEntry = MyBase.SaveToEntry

        With SaveToEntry

            ' These column names match the ones LoadFromEntry reads, so a field added to one
            ' method must be added to the other.
            .Add("username", UserName)
            .Add("password", EncryptedPassword)
            .Add("reset", Formatted.AsBoolean(ResetPassword))
            .Add("name", Name)
            .Add("email", EmailAddress)
            .Add("access", Formatted.AsHex(Access))
            .Add("lastsignin", Formatted.AsDateTime(LastSignIn))
            .Add("version", ClientVersion)
            .Add("osversion", OSVersion)
            .Add("emailenabled", Formatted.AsBoolean(EmailSettings.Enabled))
            .Add("emailserver", EmailSettings.Server)
            .Add("emailport", Formatted.AsNumberBz(EmailSettings.Port))
            .Add("emailsendername", EmailSettings.SenderName)
            .Add("emailsenderaddress", EmailSettings.SenderAddress)
            .Add("emailreplytoaddress", EmailSettings.ReplyToAddress)
            .Add("emailauthreqd", Formatted.AsBoolean(EmailSettings.AuthReqd))
            .Add("emailuserid", EmailSettings.UserID)
            .Add("emailpassword", EmailSettings.EncryptedPassword)
            .Add("emailusessl", Formatted.AsBoolean(EmailSettings.UseSSL))
            .Add("emailtimeout", Formatted.AsNumberBz(EmailSettings.Timeout))
            .Add("fiscalyearreminder", Formatted.AsDateShort(FiscalYearReminder))

        End With

    End Function

End Class
