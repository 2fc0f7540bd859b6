' Keeps donor transactions spread over five worksheets, plus funds, deposits and automatic
' payments from a finance workbook, each wrapped in a DatabaseInstance. Initialize opens every
' worksheet and must run before any other member, since the properties dereference those
' instances. Each collection is loaded lazily into a cache, and CheckVersionControl drops a cache
' whenever its worksheet reports NeedToReload. Transactions live in a list indexed by transaction
' ID, and each donor's transactions form a chain: the donor's ContribsLink names the head, each
' NextLink names the next, and 0 ends it. objBaseTransaction maps a transaction's ID, donor keys,
' type, memo and up to four fund splits to and from a worksheet row.
Option Compare Text
Option Explicit On
Option Infer Off

Public Class Database_Transactions : Implements IDisposable

#Region "Properties"

    ''' <summary>
    ''' Shared by every instance and filled by Initialize, keyed by the TransTypes values.
    ''' </summary>
    Public Shared TransTypeNames As New Collection
    Public LastTransDate As Date = Now

    Public ReadOnly FirstTransactionNumber As Integer = 2

#End Region

#Region "Database instances"

    Private Trans1DB As DatabaseInstance
    Private Trans2DB As DatabaseInstance
    Private Trans3DB As DatabaseInstance
    Private Trans4DB As DatabaseInstance
    Private Trans5DB As DatabaseInstance
    Private DepositsDB As DatabaseInstance
    Private FundsDB As DatabaseInstance
    Private AutoPayDB As DatabaseInstance

#End Region

#Region "Member variables"

    ''' <summary>
    ''' Each transaction worksheet holds one block of this many IDs; SelectDB maps an ID to its
    ''' block.
    ''' </summary>
    Private Const cMaxTransactionsPerFile As Integer = 10000

    Private pTransactions As List(Of objTransaction) = Nothing
    ''' <summary>
    ''' Set by DonorRecords just before List.FindAll, because the predicate functions take only the
    ''' transaction and must read the search keys from fields.
    ''' </summary>
    Private FindDonorRecordID As String
    Private FindDonorSubRecordID As String
    Private FindDonorFromDate As Date

    Private pFunds As Collection = Nothing
    Private pDeposits As Collection = Nothing
    Private pAutomaticPayments As Collection = Nothing

#End Region

#Region "Constructor, destructor and initialization"

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Private disposed As Boolean = False

    ''' <summary>
    ''' The first Dispose that throws ends the run; the exception is swallowed, and any instances
    ''' after it are not disposed but are still released in Finally. The disposed flag makes repeat
    ''' calls do nothing.
    ''' </summary>
    Private Overloads Sub Dispose(disposing As Boolean)
        If Not disposed Then
            If disposing Then
                ' Dispose of any managed resources
                Try
                    If Trans1DB IsNot Nothing Then Trans1DB.Dispose()
                    If Trans2DB IsNot Nothing Then Trans2DB.Dispose()
                    If Trans3DB IsNot Nothing Then Trans3DB.Dispose()
                    If Trans4DB IsNot Nothing Then Trans4DB.Dispose()
                    If Trans5DB IsNot Nothing Then Trans5DB.Dispose()
                    If FundsDB IsNot Nothing Then FundsDB.Dispose()
                    If DepositsDB IsNot Nothing Then DepositsDB.Dispose()
                    If AutoPayDB IsNot Nothing Then AutoPayDB.Dispose()
                Catch
                Finally
                    Trans1DB = Nothing
                    Trans2DB = Nothing
                    Trans3DB = Nothing
                    Trans4DB = Nothing
                    Trans5DB = Nothing
                    FundsDB = Nothing
                    DepositsDB = Nothing
                    AutoPayDB = Nothing
                End Try
            End If

            disposed = True
        End If
    End Sub

    ''' <summary>
    ''' Opens Funds, Deposits and AutoPay from the finance workbook and "Sheet 1" from each
    ''' transaction workbook, in that order, then fills the shared type-name collection. Deposits is
    ''' the only worksheet opened with True as the second flag.
    ''' </summary>
    Public Function Initialize(
            FinanceFile As GoogleSpreadsheet,
            TransactionsFile1 As GoogleSpreadsheet,
            TransactionsFile2 As GoogleSpreadsheet,
            TransactionsFile3 As GoogleSpreadsheet,
            TransactionsFile4 As GoogleSpreadsheet,
            TransactionsFile5 As GoogleSpreadsheet) As Boolean

        FundsDB = New DatabaseInstance(FinanceFile.AccessWorksheet("Funds", False, False))
        If FundsDB Is Nothing Then Return False

        DepositsDB = New DatabaseInstance(FinanceFile.AccessWorksheet("Deposits", True, False))
        If DepositsDB Is Nothing Then Return False

        AutoPayDB = New DatabaseInstance(FinanceFile.AccessWorksheet("AutoPay", False, False))
        If AutoPayDB Is Nothing Then Return False

        Trans1DB = New DatabaseInstance(TransactionsFile1.AccessWorksheet("Sheet 1", False, False))
        If Trans1DB Is Nothing Then Return False

        Trans2DB = New DatabaseInstance(TransactionsFile2.AccessWorksheet("Sheet 1", False, False))
        If Trans2DB Is Nothing Then Return False

        Trans3DB = New DatabaseInstance(TransactionsFile3.AccessWorksheet("Sheet 1", False, False))
        If Trans3DB Is Nothing Then Return False

        Trans4DB = New DatabaseInstance(TransactionsFile4.AccessWorksheet("Sheet 1", False, False))
        If Trans4DB Is Nothing Then Return False

        Trans5DB = New DatabaseInstance(TransactionsFile5.AccessWorksheet("Sheet 1", False, False))
        If Trans5DB Is Nothing Then Return False

        ' TransTypeNames is shared, so a second Initialize in the same process adds these keys
        ' again, and Collection.Add raises on a duplicate key.
        With TransTypeNames
            .Add("CASH", key:=TransTypes.Cash)
            .Add("CHECK", key:=TransTypes.Check)
            .Add("BANK DEBIT", key:=TransTypes.Debit)
            .Add("CREDIT CARD", key:=TransTypes.CreditCard)
            .Add("SECURITIES", key:=TransTypes.Securities)
            .Add("OTHER", key:=TransTypes.Other)
            .Add("PLEDGE", key:=TransTypes.Pledge)
            .Add("VOID", key:=TransTypes.VOID)
            .Add("EXEMPT", key:=TransTypes.Exempt)
            .Add("FEE", key:=TransTypes.Fee)
            .Add("FAILED", key:=TransTypes.FAILED)
        End With

        LastTransDate = Now

        Return True
    End Function

#End Region

#Region "Transactions"

    ''' <summary>
    ''' Returns the highest transaction ID from the shared settings, not Records.Count, which is one
    ''' higher because of slot 0.
    ''' </summary>
    Public ReadOnly Property Count As Integer
        Get
            Return Databases.Settings.LastTransactionID
        End Get
    End Property

    ''' <summary>
    ''' Funds are loaded first, before the transactions. AddPlaceholders must size the list before
    ''' the worksheets are read, because LoadDBTransactions assigns rows by index.
    ''' </summary>
    Public ReadOnly Property Records As List(Of objTransaction)
        Get

            CheckVersionControl()

            If pFunds Is Nothing Then LoadFunds()
            If pTransactions Is Nothing Then
                pTransactions = New List(Of objTransaction)
                AddPlaceholders()
                LoadDBTransactions(Trans1DB)
                LoadDBTransactions(Trans2DB)
                LoadDBTransactions(Trans3DB)
                LoadDBTransactions(Trans4DB)
                LoadDBTransactions(Trans5DB)
            End If

            Return pTransactions

        End Get
    End Property

    Private Function FindAllRecords(TT As objTransaction) As Boolean
        With TT
            Return .Retrieved
        End With
    End Function

    ''' <summary>
    ''' Predicate for DonorRecords: matches loaded entries whose RecordID and SubRecordID both equal
    ''' the donor keys being searched.
    ''' </summary>
    Private Function FindDonorRecords(TT As objTransaction) As Boolean
        With TT
            If Not .Retrieved Then Return False
            If .RecordID <> FindDonorRecordID Then Return False
            If .SubRecordID <> FindDonorSubRecordID Then Return False
        End With

        Return True
    End Function

    ''' <summary>
    ''' FindDonorFromDate holds a midnight value, so transactions from any time on the start day
    ''' match.
    ''' </summary>
    Private Function FindDonorRecordsFromDate(TT As objTransaction) As Boolean
        With TT
            If Not .Retrieved Then Return False
            If .RecordID <> FindDonorRecordID Then Return False
            If .SubRecordID <> FindDonorSubRecordID Then Return False
            Return .TransDate >= FindDonorFromDate
        End With
    End Function

    ''' <summary>
    ''' Returns a new list, sorted with objTransaction's own ordering, that holds the donor's loaded
    ''' transactions; EarliestDate, when given, drops earlier ones. A donor without HasTransactions
    ''' gets an empty list without Records being touched.
    ''' </summary>
    Default Public ReadOnly Property DonorRecords(Donor As objDonorEntity, EarliestDate As Date?, Optional ForceLoad As Boolean = False) As List(Of objTransaction)
        Get
            With Donor
                If .HasTransactions Then
                    FindDonorRecordID = Donor.RecordID
                    FindDonorSubRecordID = Donor.ID
                    If EarliestDate IsNot Nothing Then
                        FindDonorFromDate = CDate(EarliestDate).Date
                        DonorRecords = Records.FindAll(AddressOf FindDonorRecordsFromDate)
                    Else
                        DonorRecords = Records.FindAll(AddressOf FindDonorRecords)
                    End If

                    DonorRecords.Sort()
                Else
                    DonorRecords = New List(Of objTransaction)
                End If
            End With
        End Get
    End Property

    ''' <summary>
    ''' Moves every transaction and automatic payment from OrigDonor to NewDonor and joins
    ''' OrigDonor's chain onto NewDonor's. NewDonor's tail is found before the transactions are
    ''' rewritten, since OrigDonor's own tail is among NewDonor's records afterwards.
    ''' </summary>
    Public Sub ReassignTransactions(OrigDonor As objDonorEntity, NewDonor As objDonorEntity)
        Dim TT As objTransaction
        Dim TA As objTransaction
        Dim NewTail As objTransaction = Nothing
        Dim AutoPay As objAutomaticPayment

        ' DonorRecords is empty when NewDonor has no transactions.
        For Each TA In DonorRecords(NewDonor, Nothing)
            ' A NextLink of 0 marks the last transaction in the donor's chain.
            If TA.NextLink = 0 Then
                NewTail = TA
                Exit For
            End If
        Next

        ' Rewrites and saves the owner of each transaction. The NextLink values stay the same, so
        ' the old chain moves over intact.
        For Each TT In DonorRecords(OrigDonor, Nothing, True)
            With TT
                .RecordID = NewDonor.RecordID
                .SubRecordID = NewDonor.ID
                .Update()
            End With
        Next

        ' If NewDonor already had transactions, its tail is pointed at OrigDonor's head. Otherwise
        ' OrigDonor's head becomes NewDonor's head.
        If NewDonor.HasTransactions Then
            If NewTail IsNot Nothing Then
                NewTail.NextLink = OrigDonor.ContribsLink
                NewTail.Update()
            End If
        Else
            With NewDonor
                .ContribsLink = OrigDonor.ContribsLink
                .Update()
            End With
        End If

        ' OrigDonor is left with an empty chain, since its transactions now belong to NewDonor.
        With OrigDonor
            .ContribsLink = 0
            .Update()
        End With

        For Each AutoPay In DonorAutomaticPayments(OrigDonor)
            With AutoPay
                .RecordID = NewDonor.RecordID
                .SubRecordID = NewDonor.ID
                .Update()
            End With
        Next

    End Sub

#End Region

#Region "Funds"

    Public ReadOnly Property Funds As Collection
        Get

            CheckVersionControl()

            If pFunds Is Nothing Then LoadFunds()

            Return pFunds

        End Get
    End Property

    Public Property LastFundCode As Integer
        Get
            Return Databases.Settings.LastFundCode
        End Get
        Set(value As Integer)
            Databases.Settings.LastFundCode = value
        End Set
    End Property

    Public ReadOnly Property DepositTypes As Collection
        Get
            Return Databases.Settings.DepositTypes
        End Get
    End Property

#End Region

#Region "Deposits"

    ''' <summary>
    ''' Deposits are keyed by their ID, so two rows with the same ID make Collection.Add raise.
    ''' LastTransactionDeposited and NewDeposit treat item 1 of the order loaded here as the latest
    ''' deposit.
    ''' </summary>
    Public ReadOnly Property Deposits As Collection
        Get

            CheckVersionControl()

            If pDeposits Is Nothing Then
                Dim DBdeposit As objDeposit
                pDeposits = New Collection
                With DepositsDB
                    For Each DBrecord As BaseDatabaseRecord In .Records("id", 1, True)
                        DBdeposit = New objDeposit(DBrecord)
                        pDeposits.Add(DBdeposit, DBdeposit.ID)
                    Next
                End With
            End If

            Return pDeposits

        End Get
    End Property

    ''' <summary>
    ''' Returns 0 when there are no deposits; otherwise it returns the LastTransaction of item 1.
    ''' </summary>
    Public ReadOnly Property LastTransactionDeposited As Integer
        Get
            With Deposits
                If .Count = 0 Then Return 0
                Return DirectCast(.Item(1), objDeposit).LastTransaction
            End With
        End Get
    End Property

#End Region

#Region "Automatic payments"

    ''' <summary>
    ''' Unkeyed and kept in worksheet order; RemoveAutomaticPayment clears this cache so the next
    ''' read reloads it.
    ''' </summary>
    Public ReadOnly Property AutomaticPayments As Collection
        Get

            CheckVersionControl()

            If pAutomaticPayments Is Nothing Then
                Dim DBpayment As objAutomaticPayment
                pAutomaticPayments = New Collection
                With AutoPayDB
                    For Each DBrecord As BaseDatabaseRecord In .Records()
                        DBpayment = New objAutomaticPayment(DBrecord)
                        pAutomaticPayments.Add(DBpayment)
                    Next
                End With
            End If

            Return pAutomaticPayments

        End Get
    End Property

    ''' <summary>
    ''' Builds a new collection on each call, holding the same objects as the cache, so changes to
    ''' an item also show in AutomaticPayments.
    ''' </summary>
    Public ReadOnly Property ActiveAutomaticPayments As Collection
        Get
            Dim APs As New Collection

            For Each AP As objAutomaticPayment In AutomaticPayments
                If AP.IsActive Then APs.Add(AP)
            Next

            Return APs

        End Get
    End Property

    ''' <summary>
    ''' Matches on both RecordID and SubRecordID, the same pair ReassignTransactions rewrites.
    ''' </summary>
    Public ReadOnly Property DonorAutomaticPayments(Donor As objDonorEntity) As Collection
        Get
            Dim APs As New Collection

            For Each AP As objAutomaticPayment In AutomaticPayments
                If (AP.RecordID = Donor.RecordID) AndAlso (AP.SubRecordID = Donor.ID) Then APs.Add(AP)
            Next

            Return APs

        End Get
    End Property

#End Region

#Region "Adding entries"

    ''' <summary>
    ''' Example: with LastTransactionID 10000, NewID is 10001, so SelectDB stores the row in
    ''' Trans2DB. Because the list count is LastTransactionID + 1, appending places the transaction
    ''' at index NewID. The new transaction links to the donor's old head and then becomes the new
    ''' head.
    ''' </summary>
    Public Function Add(Donor As objDonorEntity) As objTransaction
        Dim NewID As Integer = Databases.Settings.LastTransactionID + 1
        Add = New objTransaction(SelectDB(NewID))
        With Add
            .ID = NewID
            .RecordID = Donor.RecordID
            .SubRecordID = Donor.ID
            .NextLink = Donor.ContribsLink
            .TransDate = Now.Date
            .Update()
            Records.Add(Add)
        End With
        Databases.Settings.LastTransactionID = NewID
        With Donor
            .ContribsLink = Add.ID
            .Update()
        End With
    End Function

    ''' <summary>
    ''' Advances the fund code kept in Settings and assigns it. The fund is neither saved nor added
    ''' to the Funds cache here.
    ''' </summary>
    Public Function NewFund() As objFund
        NewFund = New objFund(FundsDB)
        LastFundCode += 1
        NewFund.ID = LastFundCode
    End Function

    ''' <summary>
    ''' Example: if item 1 has ID 41, the new deposit gets 42; with no deposits it gets 1. It is
    ''' saved at once, but the Deposits cache is not updated.
    ''' </summary>
    Public Function NewDeposit() As objDeposit
        NewDeposit = New objDeposit(DepositsDB)
        With NewDeposit
            If Deposits.Count = 0 Then
                .ID = 1
            Else
                .ID = CInt(DirectCast(Deposits.Item(1), objDeposit).ID) + 1
            End If
            .Update()
        End With
    End Function

    ''' <summary>
    ''' Only sets the owner; the caller must save the payment, and the AutomaticPayments cache does
    ''' not yet contain it.
    ''' </summary>
    Public Function NewAutomaticPayment(Donor As objDonorEntity) As objAutomaticPayment
        NewAutomaticPayment = New objAutomaticPayment(AutoPayDB)
        With NewAutomaticPayment
            .RecordID = Donor.RecordID
            .SubRecordID = Donor.ID
        End With
    End Function

#End Region

#Region "Deleting entries"

    ''' <summary>
    ''' Deletes the row by worksheet position, then clears the cache so the next read reflects the
    ''' deletion.
    ''' </summary>
    Public Sub RemoveAutomaticPayment(AP As objAutomaticPayment)
        AutoPayDB.DeleteRecord(AP.RecordNumber)
        ResetAutomaticPayments()
    End Sub

#End Region

#Region "Updating entries"

    ''' <summary>
    ''' Brackets batch changes to the five transaction worksheets and AutoPay; funds use
    ''' BeginFundsUpdate, and deposits have neither. Pair each call with EndUpdate.
    ''' </summary>
    Public Sub BeginUpdate()
        Trans1DB.BeginUpdate()
        Trans2DB.BeginUpdate()
        Trans3DB.BeginUpdate()
        Trans4DB.BeginUpdate()
        Trans5DB.BeginUpdate()
        AutoPayDB.BeginUpdate()
    End Sub

    Public Sub EndUpdate()
        Trans1DB.EndUpdate()
        Trans2DB.EndUpdate()
        Trans3DB.EndUpdate()
        Trans4DB.EndUpdate()
        Trans5DB.EndUpdate()
        AutoPayDB.EndUpdate()
    End Sub

    Public Sub BeginFundsUpdate()
        FundsDB.BeginUpdate()
    End Sub

    Public Sub EndFundsUpdate()
        FundsDB.EndUpdate()
    End Sub

    Public Sub ResetFunds()
        pFunds = Nothing
    End Sub

#End Region

#Region "Utilities"

    Public Sub UpdateDepositTypes()
        Databases.Settings.UpdateDepositTypes()
    End Sub

    ''' <summary>
    ''' Example: 25000 falls in 20001 to 30000, so Trans3DB; any ID from 40001 up goes to Trans5DB.
    ''' Zero or a negative ID returns Nothing.
    ''' </summary>
    Public Function SelectDB(TransNum As Integer) As DatabaseInstance
        Select Case TransNum
            Case 1 To cMaxTransactionsPerFile : Return Trans1DB
            Case 10001 To 20000 : Return Trans2DB
            Case 20001 To 30000 : Return Trans3DB
            Case 30001 To 40000 : Return Trans4DB
            Case Is >= 40001 : Return Trans5DB
        End Select

        Return Nothing
    End Function

    ''' <summary>
    ''' A row whose ID is above the known last ID raises LastTransactionID and grows the list first.
    ''' Example: last ID 5 with 6 items and a row with ID 8 sets the last ID to 8, adds placeholders
    ''' up to index 8, then stores the row there.
    ''' </summary>
    Private Sub LoadDBTransactions(DB As DatabaseInstance)
        Dim LastTransID As Integer = Databases.Settings.LastTransactionID
        Dim I As Integer
        Dim T As objTransaction

        With DB
            For Each DBrecord As BaseDatabaseRecord In .Records
                T = New objTransaction(DBrecord)
                I = CInt(T.ID)
                If I > LastTransID Then
                    Databases.Settings.LastTransactionID = I
                    LastTransID = I
                    AddPlaceholders()
                End If
                pTransactions.Item(I) = T
            Next
        End With
    End Sub

    ''' <summary>
    ''' Any one of the five transaction worksheets needing a reload drops the whole list, since it
    ''' spans all five. The other caches are dropped one by one.
    ''' </summary>
    Private Sub CheckVersionControl()
        Dim NeedToDump As Boolean = Trans1DB.NeedToReload Or Trans2DB.NeedToReload Or Trans3DB.NeedToReload
        NeedToDump = NeedToDump Or Trans4DB.NeedToReload Or Trans5DB.NeedToReload

        If NeedToDump Then
            pTransactions = Nothing
        End If

        If FundsDB.NeedToReload Then
            pFunds = Nothing
        End If

        If DepositsDB.NeedToReload Then
            pDeposits = Nothing
        End If

        If AutoPayDB.NeedToReload Then
            pAutomaticPayments = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Appends placeholders until Count reaches LastTransactionID + 1. Example: an empty list with
    ''' last ID 3 gets 4 entries, indexes 0 to 3.
    ''' </summary>
    Private Sub AddPlaceholders()
        For I As Integer = pTransactions.Count + 1 To Databases.Settings.LastTransactionID + 1
            pTransactions.Add(New objTransaction(SelectDB(I)))
        Next
    End Sub

    ''' <summary>
    ''' Every code up to LastFundCode first gets a deleted placeholder named "[Fund n]". Stored
    ''' funds are then read in "order" sequence and each takes its code's place: Order 1 goes first,
    ''' Order 0 goes last, and Order 3 is placed after item 2.
    ''' </summary>
    Private Sub LoadFunds()
        pFunds = New Collection

        Dim Fund As objFund
        Dim I As Integer

        With FundsDB
            For I = 1 To LastFundCode
                Fund = New objFund(FundsDB)
                With Fund
                    .ID = I
                    .Name = "[Fund " & .ID & "]"
                    .IsDeleted = True
                End With
                pFunds.Add(item:=Fund, key:=I)
            Next

            For Each DBrecord As BaseDatabaseRecord In .Records("order", 1, False)
                Fund = New objFund(DBrecord)
                With Fund
                    pFunds.Remove(.ID)
                    Select Case .Order
                        Case 1 : pFunds.Add(item:=Fund, key:=.ID, before:=1)
                        Case 0 : pFunds.Add(item:=Fund, key:=.ID, after:=pFunds.Count)
                        Case Else : pFunds.Add(item:=Fund, key:=.ID, after:=.Order - 1)
                    End Select
                End With
            Next
        End With

    End Sub

    Public Sub ResetAutomaticPayments()
        pAutomaticPayments = Nothing
    End Sub

#End Region

End Class

#Region "Base transaction object"

''' <summary>
''' Abstract base for a transaction record. Derived classes supply Exists, and Update on the base
''' entry saves through these LoadFromEntry and SaveToEntry overrides.
''' </summary>
Public MustInherit Class objBaseTransaction : Inherits objBaseEntry

#Region "Transaction record"

    ''' <summary>
    ''' Stored as text; Database_Transactions turns it into the list index with CInt.
    ''' </summary>
    Public ID As String = ""
    Public RecordID As String = ""
    Public SubRecordID As String = ""
    Public TransType As Integer
    Public Memo As String = ""

#End Region

#Region "Splits"

    ''' <summary>
    ''' Holds at most cMaxSplitEntries objSplitEntry items, one for each fund/amount column pair in
    ''' the row.
    ''' </summary>
    Public SplitEntries As New Collection
    Protected Const cMaxSplitEntries As Integer = 4

#End Region

#Region "Properties"

    Public MustOverride ReadOnly Property Exists As Boolean

    Public ReadOnly Property BT As objBaseTransaction
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Example: RecordID "12" and SubRecordID "3" give "12@3@".
    ''' </summary>
    Public ReadOnly Property DonorID As String
        Get
            Return RecordID & "@" & SubRecordID & "@"
        End Get
    End Property

    ''' <summary>
    ''' Sums the split amounts; with no splits it returns 0.
    ''' </summary>
    Public ReadOnly Property TotalAmount As Decimal
        Get
            Dim Total As Decimal = 0
            For Each Entry As objSplitEntry In SplitEntries
                Total += Entry.Amount
            Next
            Return Total
        End Get
    End Property

#End Region

#Region "Utilities"

    ''' <summary>
    ''' Each read appends a new blank split and returns it. Once four are present it returns Nothing
    ''' and adds nothing.
    ''' </summary>
    Public ReadOnly Property AddSplitEntry As objSplitEntry
        Get
            If SplitEntries.Count < cMaxSplitEntries Then
                AddSplitEntry = New objSplitEntry
                SplitEntries.Add(AddSplitEntry)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Replaces the collection rather than clearing it, so splits taken earlier are no longer part
    ''' of the transaction.
    ''' </summary>
    Public Sub RemoveAllSplitEntries()
        SplitEntries = New Collection
    End Sub

#End Region

#Region "Methods"

    Protected Overrides ReadOnly Property DatabaseQuery As String
        Get
            Return "id"
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the splits from fund1 to fund4, skipping slots whose fund column is empty. So a row
    ''' with only fund2 filled loads as a single split at position 1. At most four reads of
    ''' AddSplitEntry happen after the reset, so it never returns Nothing here.
    ''' </summary>
    Protected Overrides Sub LoadFromEntry(DBrecord As BaseDatabaseRecord)
        With DBrecord
            MyBase.LoadFromEntry(DBrecord)

            ID = .Entry("id")
            RecordID = .Entry("recordid")
            SubRecordID = .Entry("subrecordid")
            TransType = Value.ToInteger(.Entry("type"))
            Memo = .Entry("memo")

            RemoveAllSplitEntries()
            If Len(.Entry("fund1")) Then
                With AddSplitEntry
                    .Fund = CInt(Value.ToLong(DBrecord.Entry("fund1")))
                    .Amount = Value.ToDecimal(DBrecord.Entry("amount1"))
                End With
            End If
            If Len(.Entry("fund2")) Then
                With AddSplitEntry
                    .Fund = CInt(Value.ToLong(DBrecord.Entry("fund2")))
                    .Amount = Value.ToDecimal(DBrecord.Entry("amount2"))
                End With
            End If
            If Len(.Entry("fund3")) Then
                With AddSplitEntry
                    .Fund = CInt(Value.ToLong(DBrecord.Entry("fund3")))
                    .Amount = Value.ToDecimal(DBrecord.Entry("amount3"))
                End With
            End If
            If Len(.Entry("fund4")) Then
                With AddSplitEntry
                    .Fund = CInt(Value.ToLong(DBrecord.Entry("fund4")))
                    .Amount = Value.ToDecimal(DBrecord.Entry("amount4"))
                End With
            End If
        End With
    End Sub

    ''' <summary>
    ''' All four slot pairs are always written, and unused slots are blanked, so removing a split
    ''' clears its old columns. Splits are written to slots 1 upward in collection order.
    ''' </summary>
    Protected Overrides Function SaveToEntry() As DatabaseEntryCollection

        SaveToEntry = MyBase.SaveToEntry()

        With SaveToEntry
            .Add("id", ID)
            .Add("recordid", RecordID)
            .Add("subrecordid", SubRecordID)
            .Add("type", Formatted.AsNumberBz(TransType))
            .Add("memo", Memo)

            For I As Integer = 1 To cMaxSplitEntries
                If I <= SplitEntries.Count Then
                    .Add("fund" & CStr(I), Formatted.AsNumberBz(DirectCast(SplitEntries(I), objSplitEntry).Fund))
                    .Add("amount" & CStr(I), Formatted.AsNumberBz(DirectCast(SplitEntries(I), objSplitEntry).Amount))
                Else
                    .Add("fund" & CStr(I), "")
                    .Add("amount" & CStr(I), "")
                End If
            Next
        End With

    End Function

#End Region

End Class

#End Region
