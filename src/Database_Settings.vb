' Keeps the shared program settings and the user list, both stored as worksheets of one
' spreadsheet, and hands them to the rest of the program as cached objects and properties.
' Initialize opens the Settings and Users worksheets and loads the congregation, financial,
' account and misc columns. Every other member reads or writes through those two DatabaseInstance
' objects, so Initialize must run first. Deposit types and users are built lazily, and
' CheckVersionControl drops and reloads these caches when either worksheet reports a change by
' another user. Cells in the DataLocks column act as per-element locks shared among users.
Option Compare Text

Public Class Database_Settings : Implements IDisposable

#Region "Members"


    ''' <summary>
    ''' Deposit types occupy rows 1 to this number of their column. DepositTypes pads the column to
    ''' this upper bound and builds one object per row, so raising it also needs another constructor
    ''' block there.
    ''' </summary>
    Public Const NumberOfDepositTypes As Integer = 6 '<-- Make sure this reflects the new maximum index number

    ''' <summary>
    ''' Both objects are created once and never replaced. LoadSettings refills their fields in
    ''' place, so references taken from them stay current after a reload.
    ''' </summary>
    Public ReadOnly Congregation As New objCongregationInfo
    Public ReadOnly Financial As New objFinancialInfo

    Public Sub New()

    End Sub

#End Region 'Members

#Region "Dispose methods"


    ''' <summary>
    ''' Set at the end of every Dispose(Boolean) call, so a second Dispose does nothing.
    ''' </summary>
    Protected disposed As Boolean = False


    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)

        ' Use SuppressFinalize in case a subclass of this type implements a finalizer.
        GC.SuppressFinalize(Me)

    End Sub
    ''' <summary>
    ''' Closes both worksheet instances when called from Dispose. The Finally clears the references
    ''' even if one of the Dispose calls throws, and the empty Catch keeps that exception from
    ''' leaving Dispose.
    ''' </summary>
    Private Sub Dispose(ByVal disposing As Boolean)

        ' Only dispose things once
        If Not Me.disposed Then
            If disposing Then

                Try

                    If UsersDB IsNot Nothing Then UsersDB.Dispose()
                    If SettingsDB IsNot Nothing Then SettingsDB.Dispose()

                Catch

                Finally

                    UsersDB = Nothing
                    SettingsDB = Nothing

                End Try

            End If
        End If

        Me.disposed = True

    End Sub


#End Region 'Dispose methods

#Region "Database settings and lock methods"

    ''' <summary>
    ''' SettingsDB must be opened before LoadSettings, which reads every settings column from it.
    ''' The local copy of the email change stamp is read from My.Settings afterwards, so that
    ''' CongregantEmailChanged can compare it with the shared stamp LoadSettings just loaded.
    ''' </summary>
    Public Function Initialize(ByVal DatabaseFile As GoogleSpreadsheet) As Boolean

        Initialize = False

        SettingsDB = New DatabaseInstance(DatabaseFile.AccessWorksheet("Settings", False, True))
        If SettingsDB Is Nothing Then Exit Function

        UsersDB = New DatabaseInstance(DatabaseFile.AccessWorksheet("Users", False, False))
        If UsersDB Is Nothing Then Exit Function

        LoadSettings()

        pMyCongregantEmailLastChanged = Value.ToDate(My.Settings.Database_CongregantEmailLastChanged)

        Return True

    End Function


    ''' <summary>
    ''' The three counters are read from and written to the MiscInfo column on every access, with no
    ''' cache, so each get sees the value another user last wrote. The cell text goes through
    ''' Value.ToLong and is narrowed to Integer on return.
    ''' </summary>
    Public Property LastIndividualID As Integer
        Get
            Return Value.ToLong(SettingsDB.ReadCell(MiscInfoFields.LastIndividualID, SettingsColumns.MiscInfo))
        End Get
        Set(value As Integer)
            SettingsDB.WriteCell(MiscInfoFields.LastIndividualID, SettingsColumns.MiscInfo, CStr(value))
        End Set
    End Property
    Public Property LastFundCode As Integer
        Get
            Return Value.ToLong(SettingsDB.ReadCell(MiscInfoFields.LastFundCode, SettingsColumns.MiscInfo))
        End Get
        Set(value As Integer)
            SettingsDB.WriteCell(MiscInfoFields.LastFundCode, SettingsColumns.MiscInfo, CStr(value))
        End Set
    End Property
    Public Property LastTransactionID As Integer
        Get
            Return Value.ToLong(SettingsDB.ReadCell(MiscInfoFields.LastTransactionID, SettingsColumns.MiscInfo))
        End Get
        Set(value As Integer)
            SettingsDB.WriteCell(MiscInfoFields.LastTransactionID, SettingsColumns.MiscInfo, CStr(value))
        End Set
    End Property

    ''' <summary>
    ''' Gets return the copy filled by LoadSettings, while sets write through to row 5 of the
    ''' account column at once.
    ''' </summary>
    Public Property ConstantContactDefaultListID As String
        Get
            Return pConstantContactDefaultListID
        End Get
        Set(value As String)
            pConstantContactDefaultListID = value
            SettingsDB.WriteCell(CCInfoFields.ConstantContactDefaultListID, SettingsColumns.ConstantContactAccountInfo, pConstantContactDefaultListID)
        End Set
    End Property
    ''' <summary>
    ''' Rows 6 and 7 of the account column hold these stamps as Formatted.AsDateTime text, and each
    ''' get rereads the cell.
    ''' </summary>
    Public Property LastTimeConstantContactSyncStarted As Date?
        Get
            Return Value.ToDate(SettingsDB.ReadCell(CCInfoFields.LastTimeConstantContactSyncStarted, SettingsColumns.ConstantContactAccountInfo))
        End Get
        Set(value As Date?)
            SettingsDB.WriteCell(CCInfoFields.LastTimeConstantContactSyncStarted, SettingsColumns.ConstantContactAccountInfo, Formatted.AsDateTime(value))
        End Set
    End Property
    Public Property LastTimeConstantContactSyncCompleted As Date?
        Get
            Return Value.ToDate(SettingsDB.ReadCell(CCInfoFields.LastTimeConstantContactSyncCompleted, SettingsColumns.ConstantContactAccountInfo))
        End Get
        Set(value As Date?)
            SettingsDB.WriteCell(CCInfoFields.LastTimeConstantContactSyncCompleted, SettingsColumns.ConstantContactAccountInfo, Formatted.AsDateTime(value))
        End Set
    End Property


    ''' <summary>
    ''' Row numbers within the ConstantContactAccountInfo column. UpdateConstantContactAccountInfo
    ''' writes rows 1-4 of that column and leaves these.
    ''' </summary>
    Private Enum CCInfoFields
        ConstantContactDefaultListID = 5
        LastTimeConstantContactSyncStarted = 6
        LastTimeConstantContactSyncCompleted = 7
    End Enum


    ''' <summary>The deposit types for recording transactions.</summary>
    Public ReadOnly Property DepositTypes As Collection
        Get
            ' Clears pDepositTypes first if the Settings worksheet changed, so the cached list
            ' below is rebuilt from the current column.
            CheckVersionControl()

            If pDepositTypes Is Nothing Then

                Dim DepositTypesQuickbooksAcctInfo As String() = SettingsDB.ReadColumn(SettingsColumns.DepositTypesQuickbooksAcctInfo)
                ' ReDim Preserve fixes the upper bound at NumberOfDepositTypes. A shorter column
                ' is padded with Nothing and a longer one is cut, so indexes 1 to 6 below never go
                ' out of range; element 0 is not used.
                ReDim Preserve DepositTypesQuickbooksAcctInfo(NumberOfDepositTypes)
                Dim nextDepositType As objDepositType

                pDepositTypes = New Collection
                With pDepositTypes

                    ' Each deposit type takes its number from its row, so item i of the 1-based
                    ' Collection is deposit type i, which UpdateDepositTypes relies on when
                    ' writing them back.
                    nextDepositType = New objDepositType(1, DepositTypesQuickbooksAcctInfo(1))
                    .Add(nextDepositType)

                    nextDepositType = New objDepositType(2, DepositTypesQuickbooksAcctInfo(2))
                    .Add(nextDepositType)

                    nextDepositType = New objDepositType(3, DepositTypesQuickbooksAcctInfo(3))
                    .Add(nextDepositType)

                    nextDepositType = New objDepositType(4, DepositTypesQuickbooksAcctInfo(4))
                    .Add(nextDepositType)

                    nextDepositType = New objDepositType(5, DepositTypesQuickbooksAcctInfo(5))
                    .Add(nextDepositType)

                    nextDepositType = New objDepositType(6, DepositTypesQuickbooksAcctInfo(6))
                    .Add(nextDepositType)

                End With

                Erase DepositTypesQuickbooksAcctInfo

            End If

            Return pDepositTypes

        End Get
    End Property

    ''' <summary>
    ''' Email counts as enabled only for the signed-in user, and only when the switch is on and the
    ''' server, sender name and sender address are all non-empty. A missing user gives False. A
    ''' Nothing string compares equal to "" here.
    ''' </summary>
    Public ReadOnly Property EmailEnabled As Boolean
        Get

            Dim User As objDatabaseUser = CurrentDatabaseUser

            If User IsNot Nothing Then

                With User.EmailSettings
                    Return .Enabled And Not (.Server = "" Or .SenderName = "" Or .SenderAddress = "")
                End With

            End If

            Return False

        End Get
    End Property
    ''' <summary>
    ''' The shared stamp lives in MiscInfo row 1, and the local stamp is kept per machine in
    ''' My.Settings. The get reports Check.DateIsEarlier for the local stamp against the shared one.
    ''' Setting True records a change made here: both stamps become Now and the shared one is
    ''' written to the sheet. Setting False marks the shared change as seen by copying it to the
    ''' local stamp. Either way the local stamp is saved, as an empty string when it has no value.
    ''' </summary>
    Public Property CongregantEmailChanged As Boolean
        Get
            Return Check.DateIsEarlier(pMyCongregantEmailLastChanged, pCongregantEmailLastChanged)
        End Get
        Set(value As Boolean)
            If value Then
                pMyCongregantEmailLastChanged = Now
                pCongregantEmailLastChanged = pMyCongregantEmailLastChanged
                SettingsDB.WriteCell(MiscInfoFields.CongregantEmailLastChanged, SettingsColumns.MiscInfo, Formatted.AsDateTime(pCongregantEmailLastChanged))
            Else
                pMyCongregantEmailLastChanged = pCongregantEmailLastChanged
            End If
            With My.Settings
                .Database_CongregantEmailLastChanged = pMyCongregantEmailLastChanged.ToString()
                .Save()
            End With
        End Set
    End Property
    ''' <summary>
    ''' Read and written directly in MiscInfo row 4 on each access.
    ''' </summary>
    Public Property LastAutomaticPaymentsChecked As Date?
        Get
            Return Value.ToDate(SettingsDB.ReadCell(MiscInfoFields.AutomaticPaymentsLastChecked, SettingsColumns.MiscInfo))
        End Get
        Set(value As Date?)
            SettingsDB.WriteCell(MiscInfoFields.AutomaticPaymentsLastChecked, SettingsColumns.MiscInfo, Formatted.AsDateTime(value))
        End Set
    End Property

    Public ReadOnly Property DatabaseUsers As Collection
        Get
            CheckVersionControl()

            ' Built once from every record UsersDB.Records returns and then kept.
            ' CheckVersionControl or ResetDatabaseUsers sets it back to Nothing to force a
            ' rebuild.
            If pDatabaseUsers Is Nothing Then

                pDatabaseUsers = New Collection

                With UsersDB
                    Dim User As objDatabaseUser
                    For Each record As BaseDatabaseRecord In .Records("username", 0, False)
                        User = New objDatabaseUser(record)
                        pDatabaseUsers.Add(User)
                    Next
                End With

            End If

            Return pDatabaseUsers
        End Get
    End Property
    ''' <summary>
    ''' Goes through DatabaseUsers, so a changed Users worksheet is reloaded before the search.
    ''' Returns the first user whose IsSignedInUser is true, or Nothing.
    ''' </summary>
    Public ReadOnly Property CurrentDatabaseUser As objDatabaseUser
        Get
            'Find our user and make sure his info is up-to-date

            For Each user As objDatabaseUser In DatabaseUsers
                If user.IsSignedInUser Then
                    Return user
                End If
            Next

            Return Nothing

        End Get
    End Property
    Public ReadOnly Property SendErrorReportToUser As objDatabaseUser
        Get
            'Find the user who receives error reports

            For Each user As objDatabaseUser In DatabaseUsers
                ' Option Compare Text makes this name match case-insensitive.
                ' pSendErrorReportToUser comes from MiscInfo row 8, and Nothing is returned when
                ' no user has that name.
                If user.UserName = pSendErrorReportToUser Then
                    Return user
                End If
            Next

            Return Nothing

        End Get
    End Property

    ''' <summary>Is this data element currently locked (in use by someone else)</summary>
    Public ReadOnly Property DataIsLocked(ByVal DataElement As DataElements) As Boolean
        Get
            ' The value of DataElement is the row in the DataLocks column. Only blankness is
            ' checked, so any user ID in the cell, the signed-in user's included, counts as
            ' locked.
            Return Check.IsNotBlank(SettingsDB.ReadCell(DataElement, SettingsColumns.DataLocks))
        End Get
    End Property
    ''' <summary>Lock a data table while this user is accessing it.</summary>
    ''' <returns>False if the data is locked by someone else already (and we don't want to lock it)</returns>
    Public Function DataLock(ByVal DataElement As DataElements, ByVal caption As String) As Boolean

        ' Overriding someone else's lock requires UserAccess(UserAccessTypes.ADMIN). Without it the user is told of
        ' the lock and False is returned.
        Dim LockName As String
        DataLock = False

        'What user is currently locking the file?
        LockName = SettingsDB.ReadCell(DataElement, SettingsColumns.DataLocks)

        'If the lock is not set, take it; otherwise ask the user whether to override it, if allowed.
        If Check.IsBlank(LockName) Then
            DataLock = True
        ElseIf Database_MANAGER.UserAccess(UserAccessTypes.ADMIN) Then
            If MsgBox("This data is currently being accessed by another user." & vbCr & "You can view but not make changes at this time." & vbCr & "Do you want to override this lock?", MsgBoxStyle.YesNo, caption) = MsgBoxResult.Yes Then
                DataLock = True
            End If
        Else
            'We can't override the lock, so just notify the user about it and leave
            MsgBox("This data is currently being accessed by another user." & vbCr & "You can view but not make changes at this time.", MsgBoxStyle.OkOnly, caption)
        End If


        'Set the lock, if we passed the above test
        If DataLock Then
            Try
                ' The lock is the signed-in user's ID written to the element's row. If the write
                ' throws, the result turns False so the caller does not act as lock owner.
                SettingsDB.WriteCell(DataElement, SettingsColumns.DataLocks, Database_MANAGER.SignedInUserID)
            Catch ex As Exception
                DataLock = False
            End Try
        End If

        'Answer the question
        Return DataLock

    End Function
    ''' <summary>Unlock a data table so others can access it.</summary>
    Public Sub DataUnlock(ByVal DataElement As DataElements)
        Try
            ' An empty cell is what DataIsLocked and DataLock treat as unlocked.
            SettingsDB.WriteCell(DataElement, SettingsColumns.DataLocks, "")
        Catch ex As Exception
            'Do nothing, since we should already be released the lock.
        End Try
    End Sub


#End Region 'Database settings and lock methods

#Region "General settings"

    Public Sub Update(CongregationInfo As objCongregationInfo)
        ' The literal column numbers 1 and 2 match SettingsColumns.CongregationInfo and
        ' FinancialInfo. The whole column is rewritten from the object's current fields.
        SettingsDB.WriteColumn(1, CongregationInfo.SaveToRecord)
    End Sub
    Public Sub Update(FinancialInfo As objFinancialInfo)
        SettingsDB.WriteColumn(2, FinancialInfo.SaveToRecord)
    End Sub

    ''' <summary>
    ''' The new user is tied to UsersDB and added to the cached list, which DatabaseUsers may build
    ''' first. Nothing is written to the worksheet here; saving is left to objDatabaseUser.Update.
    ''' </summary>
    Public Function AddDatabaseUser() As objDatabaseUser
        Dim NewUser As objDatabaseUser = New objDatabaseUser(UsersDB)
        DatabaseUsers.Add(NewUser)
        Return NewUser
    End Function
    ''' <summary>
    ''' Called by objDatabaseUser.Remove. The next DatabaseUsers access reads the users again.
    ''' </summary>
    Public Sub ResetDatabaseUsers()
        pDatabaseUsers = Nothing
    End Sub

    Public Sub UpdateDepositTypes()

        ' Uses the cache as it stands when present, without the version check, and loads through
        ' DepositTypes only when nothing is cached.
        Dim dt As Collection = If(pDepositTypes, DepositTypes)

        ' text has upper bound dt.Count, so with six types text(0) to text(6) exist. Element 0
        ' stays Nothing and element i gets deposit type i's account, mirroring the 1-based layout
        ' DepositTypes reads.
        Dim text(dt.Count) As String
        For i As Integer = 1 To dt.Count
            text(i) = DirectCast(dt(i), objDepositType).QuickbooksAccount
        Next

        SettingsDB.WriteColumn(SettingsColumns.DepositTypesQuickbooksAcctInfo, text)

        Erase text
        dt = Nothing

    End Sub

    Public Sub UpdateConstantContactAccountInfo()

        'Write the current settings into the database, cell by cell so rows 5-7 (CCInfoFields) are kept
        Dim record() As String = ConstantContactCredentials.SaveToRecord
        ' record is treated as 1-based: element 0 is skipped and rows 1 to UBound(record) are
        ' written.
        For row As Integer = 1 To UBound(record)
            SettingsDB.WriteCell(row, SettingsColumns.ConstantContactAccountInfo, record(row))
        Next

    End Sub

    ''' <summary>
    ''' Row numbers within the MiscInfo column; rows 2 and 3 are not named here. LAST_FIELD must
    ''' equal the highest row because LoadSettings pads the column to it.
    ''' </summary>
    Private Enum MiscInfoFields
        CongregantEmailLastChanged = 1
        AutomaticPaymentsLastChecked = 4
        LastIndividualID = 5
        LastFundCode = 6
        LastTransactionID = 7
        SendErrorReportToUser = 8
        LAST_FIELD = 8
    End Enum

    ''' <summary>Do any stored values need to be reloaded after a changed by another user?</summary>
    Private Sub CheckVersionControl()
        ' A Settings reload refreshes the congregation, financial and account objects in place and
        ' empties the deposit type cache. A Users reload only empties the user cache, which
        ' DatabaseUsers rebuilds lazily. Only the DepositTypes and DatabaseUsers getters call
        ' this.
        If SettingsDB.NeedToReload Then
            pDepositTypes = Nothing
            LoadSettings()
        End If

        If UsersDB.NeedToReload Then
            pDatabaseUsers = Nothing
        End If
    End Sub
    Private Sub LoadSettings()
        With SettingsDB

            Congregation.LoadFromRecord(.ReadColumn(SettingsColumns.CongregationInfo))
            Financial.LoadFromRecord(.ReadColumn(SettingsColumns.FinancialInfo))
            ConstantContactCredentials.LoadFromRecord(.ReadColumn(SettingsColumns.ConstantContactAccountInfo))

            ' Cached here and returned by ConstantContactDefaultListID without rereading the cell.
            pConstantContactDefaultListID = SettingsDB.ReadCell(CCInfoFields.ConstantContactDefaultListID, SettingsColumns.ConstantContactAccountInfo)

            Dim MiscInfo As String() = .ReadColumn(SettingsColumns.MiscInfo)
            ' Padding to LAST_FIELD lets rows 1 and 8 be read even when the column is shorter. A
            ' missing row comes back as Nothing.
            ReDim Preserve MiscInfo(MiscInfoFields.LAST_FIELD)

            pCongregantEmailLastChanged = Value.ToDate(MiscInfo(MiscInfoFields.CongregantEmailLastChanged))
            pSendErrorReportToUser = MiscInfo(MiscInfoFields.SendErrorReportToUser)

        End With

    End Sub

#End Region 'General settings

#Region "Private members"

    Private UsersDB As DatabaseInstance
    Private SettingsDB As DatabaseInstance

    Private pDatabaseUsers As Collection = Nothing

    Private pDepositTypes As Collection = Nothing

    ''' <summary>
    ''' The first field mirrors the shared stamp in the sheet, and the second is this machine's copy
    ''' from My.Settings. CongregantEmailChanged compares the two.
    ''' </summary>
    Private pCongregantEmailLastChanged As Date? = Nothing
    Private pMyCongregantEmailLastChanged As Date? = Nothing

    Private pSendErrorReportToUser As String = ""

    Private pConstantContactDefaultListID As String = ""

    ''' <summary>
    ''' Column numbers of the Settings worksheet; column 6 has no name here.
    ''' </summary>
    Private Enum SettingsColumns
        CongregationInfo = 1
        FinancialInfo = 2
        MiscInfo = 3
        DataLocks = 4
        DepositTypesQuickbooksAcctInfo = 5
        ConstantContactAccountInfo = 7
        LAST_COLUMN = 7
    End Enum

#End Region 'Private members

End Class
