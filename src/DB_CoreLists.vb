' Holds two list types used by transactions: funds, which are stored and loaded as database
' records, and deposit transaction types, each paired with an accounting account. objFund extends
' the base list record with pledge, tax and account fields, and moves them through named entry
' keys in LoadFromEntry and SaveToEntry.
Option Compare Text
Option Explicit On
Option Strict On
Option Infer Off

Public Class objFund
  Inherits objBaseList

  Public IsPledge As Boolean = False
  Public PledgeDueDate As Date?
  Public IsTaxDeductible As Boolean = False

  Public QuickbooksAccount As String = ""

#Region " New "

  ''' <summary>
  ''' A fund created for a database starts active. One built from a record takes its state from that
  ''' record instead.
  ''' </summary>
  Public Sub New(ByVal DB As DatabaseInstance)
    Me.DBinstance = DB
    Me.IsActive = True
  End Sub

  Public Sub New(ByVal DBrecord As BaseDatabaseRecord)
    Me.LoadFromEntry(DBrecord)
  End Sub

#End Region

#Region " Properties "

  Public ReadOnly Property Code As Integer    ' Alternate term for ID
    Get
      Return CInt(Me.ID)
    End Get
  End Property

#End Region

#Region " Update "

  Public Sub Update()
    Me.SaveToDatabase()
  End Sub

#End Region

#Region " Save/load "

  Protected Overrides Sub LoadFromEntry(ByVal DBrecord As BaseDatabaseRecord)
    MyBase.LoadFromEntry(DBrecord)
    With DBrecord
      Me.IsPledge = Value.ToBoolean(.Entry("pledge"))
      ' The due date is read only for pledges, so a non-pledge keeps whatever PledgeDueDate
      ' already held, which is Nothing when the fund is built from a record.
      If Me.IsPledge Then Me.PledgeDueDate = Value.ToDate(.Entry("due"))
      Me.IsTaxDeductible = Value.ToBoolean(.Entry("taxded"))

      Me.QuickbooksAccount = .Entry("quickbooksaccount")
    End With
  End Sub

  Protected Overrides Function SaveToEntry() As DatabaseEntryCollection
    Dim Entry As DatabaseEntryCollection = MyBase.SaveToEntry()
    With Entry
      .Add("pledge", Formatted.AsBoolean(Me.IsPledge))
      ' Mirrors the load rule, so a non-pledge stores an empty due date.
      .Add("due", CStr(IIf(Me.IsPledge, Formatted.AsDateShort(Me.PledgeDueDate), "")))
      .Add("taxded", Formatted.AsBoolean(Me.IsTaxDeductible))

      .Add("quickbooksaccount", Me.QuickbooksAccount)
    End With
    Return Entry
  End Function

#End Region

End Class

Public Class objDepositType

  Public ReadOnly TransType As Integer
  Public QuickbooksAccount As String = ""

  Public Sub New(ByVal TransType As Integer, ByVal QuickbooksAccount As String)
    Me.TransType = TransType
    Me.QuickbooksAccount = QuickbooksAccount
  End Sub

  Public ReadOnly Property Name As String
    Get
      ' Looks up the display name using the type number as a string key, so type 4 is looked up as
      ' "4".
      Return CType(Database_Transactions.TransTypeNames(CStr(Me.TransType)), String)
    End Get
  End Property

  Public Overrides Function ToString() As String
    Return (Me.Name)
  End Function

End Class
