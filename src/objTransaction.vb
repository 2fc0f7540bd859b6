' Models one stored transaction: its date, reference, deposit link and a processing fee derived
' from its type and amount. It loads from and saves to database entries through LoadFromEntry and
' SaveToEntry. Update flags the fee for recalculation before saving, so the next read of Fee
' recomputes it from the current financial settings. Type numbers drive classification: 0 means
' failed, 7 a pledge and 9 void, and only types 6 or below can be deposit items.
Option Compare Text
Option Explicit On
Option Strict On
Option Infer Off

Public Class objTransaction
  Inherits objBaseTransaction
  Implements IComparable(Of objTransaction)

  Public NextLink As Integer = 0
  Public TransDate As Date?
  Public RefNum As String = ""
  Public Special As String = ""
  Public DepositID As String = ""
  Public AckDate As Date?

#Region " New "

  Public Sub New(ByVal DB As DatabaseInstance)
    Me.DBinstance = DB
  End Sub

  Public Sub New(ByVal DBrecord As BaseDatabaseRecord)
    Me.LoadFromEntry(DBrecord)
  End Sub

#End Region

#Region " CompareTo "

  ''' <summary>
  ''' Orders by calendar date descending, ignoring the time of day, and puts undated transactions
  ''' after dated ones. When both are undated it returns Nothing, which is 0 for an Integer, so they
  ''' tie.
  ''' </summary>
  Public Function CompareTo(ByVal OtherTrans As objTransaction) As Integer Implements IComparable(Of objTransaction).CompareTo
    If (Me.TransDate Is Nothing) Then
      If (OtherTrans.TransDate Is Nothing) Then
        Return Nothing
      Else
        Return 1
      End If
    ElseIf (OtherTrans.TransDate Is Nothing) Then
      Return -1
    Else
      Return -1 * Me.TransDate.Value.Date.CompareTo(OtherTrans.TransDate.Value.Date)
    End If
  End Function

  ''' <summary>
  ''' A missing end date means no limit, so nothing is earlier. A missing test date counts as
  ''' earlier than any set end date.
  ''' </summary>
  Public Shared Function DateIsEarlier(ByVal testdate As Date?, ByVal enddate As Date?) As Boolean
    If (enddate Is Nothing) Then Return False
    If (testdate Is Nothing) Then Return True
    Return (testdate.Value.Date < enddate.Value.Date) ' End date is not inclusive
  End Function

#End Region

#Region " Properties "

  Public ReadOnly Property NetAmount As Decimal
    Get
      Return (Me.TotalAmount - Me.Fee)
    End Get
  End Property

  Public ReadOnly Property Retrieved As Boolean
    Get
      Return (Me.RecordNumber > 0)
    End Get
  End Property

  Public Overrides ReadOnly Property Exists As Boolean
    Get
      Return Me.Retrieved ' (Me.RecordNumber > 0)
    End Get
  End Property

  Public ReadOnly Property TransTypeName As String
    Get
      Return CType(Database_Transactions.TransTypeNames(CStr(Me.TransType)), String)
    End Get
  End Property

  Public ReadOnly Property IsFAILED As Boolean
    Get
      Return ((Me.TransType = 0) Or Me.WriteError)
    End Get
  End Property

  Public ReadOnly Property IsVOID As Boolean
    Get
      Return (Me.TransType = 9)
    End Get
  End Property

  Public ReadOnly Property IsRegular As Boolean
    Get
      If Me.IsFAILED Then Return False
      If Me.IsVOID Then Return False
      If Me.TransType = 100 Then Return False
      Return True
    End Get
  End Property

  ''' <summary>
  ''' Failed transactions are excluded even when their type is 6 or less. Types 7 and above, which
  ''' include pledges and voids, never count.
  ''' </summary>
  Public ReadOnly Property IsDepositItem As Boolean
    Get
      If Me.IsFAILED Then Return False
      If Me.TransType > 6 Then Return False
      Return True
    End Get
  End Property

  Public ReadOnly Property IsPledge As Boolean
    Get
      Return (Me.TransType = 7)
    End Get
  End Property

  Private Const SpecialCGA As String = "CGA"

  Public Property IsCGA As Boolean
    Get
      Return (Me.Special = SpecialCGA)
    End Get
    Set(ByVal value As Boolean)
      Me.Special = CStr(IIf(value, SpecialCGA, ""))
    End Set
  End Property

  Private Const cHistoricalPercFee As Single = 0.0275F
  Private Const cHistoricalTransFee As Decimal = 0.45D
  Private Const cHistoricalCalcFeeDate As Date = #10/7/2013#

  Private pFee As Decimal = 0
  Private RecalcFee As Boolean = False

  Public Property Fee As Decimal

    Get
      ' Records that Check.DateIsEarlier places before the historical cutoff always recompute with
      ' the fixed historical rates, ignoring RecalcFee and any stored fee, and only type 4 is
      ' charged. For example, 100.00 gives 2.75 plus 0.45, which is 3.20.
      If Check.DateIsEarlier(Me.RecordCreatedDate, cHistoricalCalcFeeDate) Then
        If (Me.TransType = 4) Then
          pFee = CalcFee(Me.TotalAmount, cHistoricalPercFee, cHistoricalTransFee)
        Else
          pFee = 0
        End If
      Else
        ' Newer records keep their loaded or set fee until Update raises RecalcFee. Then types 3
        ' and 4 use the configured percentage, which is given as a percent and so divided by 100,
        ' plus the fixed fee, and every other type gets 0.
        If (Me.RecalcFee) Then
          Dim FinancialInfo As objFinancialInfo = Settings.Financial
          Dim TransactionFee As Decimal
          Select Case (Me.TransType)
            Case 3
              TransactionFee = CalcFee(Me.TotalAmount, FinancialInfo.BankDebitPercentageFee / 100.0F, FinancialInfo.BankDebitTransactionFee)
            Case 4
              TransactionFee = CalcFee(Me.TotalAmount, FinancialInfo.CreditCardPercentageFee / 100.0F, FinancialInfo.CreditCardTransactionFee)
            Case Else
              TransactionFee = 0
          End Select
          Me.pFee = TransactionFee
          FinancialInfo = Nothing
        End If
      End If
      ' Clearing the flag limits recalculation to one read after each Update.
      Me.RecalcFee = False
      Return Me.pFee
    End Get

    Set(ByVal value As Decimal)
      Me.pFee = value
      Me.RecalcFee = False
    End Set

  End Property

#End Region

#Region " Interface "

  ''' <summary>
  ''' Voiding keeps the record but blanks its details and removes its splits, then saves it through
  ''' Update. For newer records the fee recalculates to 0, because type 9 falls to the no-fee case.
  ''' </summary>
  Public Sub Void()
    Me.TransType = 9
    Me.RefNum = ""
    Me.Memo = ""
    Me.RemoveAllSplitEntries()
    Me.Update()
  End Sub

  Public Overrides Function ToString() As String
    Return (Me.ID)
  End Function

#End Region

#Region " Update "

  Public Sub Update()
    Me.RecalcFee = True
    Me.SaveToDatabase()
  End Sub

#End Region

#Region " Load/retrieve "

  Protected Overrides Sub LoadFromEntry(ByVal DBrecord As BaseDatabaseRecord)
    MyBase.LoadFromEntry(DBrecord)
    With DBrecord
      Me.NextLink = CType(Value.ToLong(.Entry("nextlink")), Integer)
      Me.TransDate = Value.ToDate(.Entry("date"))
      ' An entry without a readable date is treated as dated today rather than left empty.
      If (Me.TransDate Is Nothing) Then Me.TransDate = Now.Date
      Me.RefNum = .Entry("reference")
      Me.Special = .Entry("special")
      Me.DepositID = .Entry("depositid")
      ' Assigning through the Fee setter also clears RecalcFee, so the stored fee is kept until
      ' the next Update.
      Me.Fee = Value.ToDecimal(.Entry("fee"))
      Me.AckDate = Value.ToDate(.Entry("ackdate"))
    End With
  End Sub

#End Region

#Region " Save/update "

  Protected Overrides Function SaveToEntry() As DatabaseEntryCollection
    Dim Entry As DatabaseEntryCollection = MyBase.SaveToEntry()
    With Entry
      .Add("nextlink", Formatted.AsNumberBz(Me.NextLink))
      .Add("date", Formatted.AsDateShort(Me.TransDate))
      .Add("reference", Me.RefNum)
      .Add("special", Me.Special)
      .Add("depositid", Me.DepositID)
      .Add("fee", CStr(Me.Fee))
      .Add("ackdate", Formatted.AsDateShort(Me.AckDate))
    End With
    Return Entry
  End Function

#End Region

#Region " Calculate fee "

  Private Function CalcFee(ByVal Amount As Decimal, ByVal FeeRate As Single, ByVal FeeFixed As Decimal) As Decimal
    ' The percentage part is computed in Single and rounded to cents away from zero, and then the
    ' fixed fee is added with the amount's sign. For example, -100.00 at 2.75% plus 0.45 gives
    ' -3.20, and a zero amount gives 0.
    Dim Fee As Decimal = Math.Round(CType((CSng(Amount) * FeeRate), Decimal), 2, MidpointRounding.AwayFromZero) + (CType(Math.Sign(Amount), Decimal) * FeeFixed)
    Return Fee
  End Function

#End Region

#Region " Copy "

  Public Function Copy() As objTransaction
    ' Makes a shallow copy: fields are duplicated, but any reference-type field points at the same
    ' object as the original.
    Return CType(Me.MemberwiseClone(), objTransaction)
  End Function

#End Region

End Class
