' Defines a split line, made of a fund number and an amount, and a deposit record. objDeposit
' keeps a deposit's date, the range of transaction numbers it covers and six totals by payment
' kind, and moves them to and from named database entry fields. TotalAmount adds the totals on
' demand rather than storing them.
Option Compare Text
Option Explicit On
Option Strict On
Option Infer Off

Public Class objSplitEntry
  Public Fund As Integer = 0
  Public Amount As Decimal = 0

  Public Sub New()
  End Sub

  ''' <summary>
  ''' A split counts as present only when its fund number is above zero. The amount is not checked,
  ''' so a zero-amount split that names a fund still exists.
  ''' </summary>
  Public ReadOnly Property Exists As Boolean
    Get
      Return (Me.Fund > 0)
    End Get
  End Property

  Public Sub Clear()
    Me.Fund = 0
    Me.Amount = 0
  End Sub

End Class

Public Class objDeposit
  Inherits objBaseEntry

  Public ID As String = ""
  Public DepositDate As Date
  Public FirstTransaction As Integer
  Public LastTransaction As Integer
  Public TotalCash As Decimal
  Public TotalChecks As Decimal
  Public TotalDebits As Decimal
  Public TotalCreditCard As Decimal
  Public TotalSecurities As Decimal
  Public TotalOther As Decimal

#Region " New "

  Public Sub New(ByVal DB As DatabaseInstance)
    Me.DBinstance = DB
  End Sub

  Public Sub New(ByVal DBrecord As BaseDatabaseRecord)
    Me.LoadFromEntry(DBrecord)
  End Sub

#End Region

#Region " Properties "

  Public ReadOnly Property TotalAmount As Decimal
    Get
      ' Sum of all six totals: cash 100 plus checks 50, with the rest zero, gives 150. The sum is
      ' never stored, so it cannot drift from its parts.
      Return ((Me.TotalCash + Me.TotalChecks + Me.TotalDebits + Me.TotalCreditCard) + Me.TotalSecurities + Me.TotalOther)
    End Get
  End Property

#End Region

#Region " Update "

  Public Sub Update()
    Me.SaveToDatabase()
  End Sub

#End Region

#Region " Save/load "

  Public Overrides Function ToString() As String
    Return (Me.ID)
  End Function

  Protected Overrides ReadOnly Property DatabaseQuery As String
    Get
      ' Gives the base class "id" as this record's query field, which matches the deposit ID
      ' string written in SaveToEntry.
      Return "id"
    End Get
  End Property

  Protected Overrides Sub LoadFromEntry(ByVal DBrecord As BaseDatabaseRecord)
    MyBase.LoadFromEntry(DBrecord)
    With DBrecord
      Me.ID = .Entry("id")
      ' Reading Value on the nullable date throws when the stored date is missing or unreadable,
      ' so every deposit record needs a date.
      Me.DepositDate = Value.ToDate(.Entry("date")).Value
      Me.FirstTransaction = CInt(Value.ToLong(.Entry("firsttransaction")))
      Me.LastTransaction = CInt(Value.ToLong(.Entry("lasttransaction")))
      Me.TotalCash = Value.ToDecimal(.Entry("totalcash"))
      Me.TotalChecks = Value.ToDecimal(.Entry("totalchecks"))
      ' The debits total is stored under the key "totalbankdebits", and load and save must both
      ' use that same key.
      Me.TotalDebits = Value.ToDecimal(.Entry("totalbankdebits"))
      Me.TotalCreditCard = Value.ToDecimal(.Entry("totalcreditcard"))
      Me.TotalSecurities = Value.ToDecimal(.Entry("totalsecurities"))
      Me.TotalOther = Value.ToDecimal(.Entry("totalother"))
    End With
  End Sub

  Protected Overrides Function SaveToEntry() As DatabaseEntryCollection
    Dim Entry As DatabaseEntryCollection = MyBase.SaveToEntry()
    With Entry
      .Add("id", Me.ID)
      .Add("date", Formatted.AsDateShort(Me.DepositDate))
      .Add("firsttransaction", Formatted.AsNumberBz(Me.FirstTransaction))
      .Add("lasttransaction", Formatted.AsNumberBz(Me.LastTransaction))
      .Add("totalcash", Formatted.AsNumberBz(Me.TotalCash))
      .Add("totalchecks", Formatted.AsNumberBz(Me.TotalChecks))
      .Add("totalbankdebits", Formatted.AsNumberBz(Me.TotalDebits))
      .Add("totalcreditcard", Formatted.AsNumberBz(Me.TotalCreditCard))
      .Add("totalsecurities", Formatted.AsNumberBz(Me.TotalSecurities))
      .Add("totalother", Formatted.AsNumberBz(Me.TotalOther))
    End With
    Return Entry
  End Function

#End Region

End Class
