' Holds the fiscal-year start month, pledge minimums, bank-debit and credit-card fees, and the
' pledge acknowledgement note kept in the financial column of the Settings worksheet.
' LoadFromRecord reads them by row through FinancialInfoFields, and SaveToRecord builds the same
' layout as strings. Update hands the object to Databases.Settings, which writes that record to
' settings column 2.
Option Compare Text
Public Class objFinancialInfo

    Public FirstMonthOfFiscalYear As Integer
    Public MinimumPledge As Decimal
    Public MinimumUnpaidPledge As Decimal
    Public BankDebitTransactionFee As Decimal
    Public BankDebitPercentageFee As Single
    Public CreditCardTransactionFee As Decimal
    Public CreditCardPercentageFee As Single

    Public PledgeAckNote As String

#Region "Dates"

    ''' <summary>The default earliest date, six months before the start of a past fiscal year, based on the current month.</summary>
    Public ReadOnly Property DefaultEarliestDate As DateTime
        Get
            ' Gives six months before the start of the fiscal year preceding the current one.
            ' Example: with FirstMonthOfFiscalYear 7 and the current month 3 of year Y, the fiscal
            ' year began in month 7 of Y-1, so the result is 1 July of Y-2 less six months, which
            ' is 1 January of Y-2. In month 9 it would be 1 January of Y-1.
            If Month(Now) < FirstMonthOfFiscalYear Then Return (DateSerial(Year(Now) - 2, FirstMonthOfFiscalYear, 1)).AddMonths(-6)
            Return (DateSerial(Year(Now) - 1, FirstMonthOfFiscalYear, 1)).AddMonths(-6)
        End Get
    End Property

#End Region 'Dates


    Public Sub Update()
        Databases.Settings.Update(Me)
    End Sub

    Public Sub LoadFromRecord(record As String())

        ' Pads a short column so every row index exists. ReDim on the ByVal parameter leaves the
        ' caller's array unchanged.
        ReDim Preserve record(FinancialInfoFields.LAST_FIELD)

        ' Unlike the other fields this uses CInt directly, which raises an InvalidCastException on
        ' a non-numeric cell.
        FirstMonthOfFiscalYear = CInt(record(FinancialInfoFields.FirstMonthOfFiscalYear))

        MinimumPledge = Value.ToDecimal(record(FinancialInfoFields.MinPledge))
        MinimumUnpaidPledge = Value.ToDecimal(record(FinancialInfoFields.MinUnpaid))
        BankDebitTransactionFee = Value.ToDecimal(record(FinancialInfoFields.BDTransFee))
        BankDebitPercentageFee = Value.ToSingle(record(FinancialInfoFields.BDPercFee))
        CreditCardTransactionFee = Value.ToDecimal(record(FinancialInfoFields.CCTransFee))
        CreditCardPercentageFee = Value.ToSingle(record(FinancialInfoFields.CCPercFee))

        PledgeAckNote = Value.MultilineStringWIN(record(FinancialInfoFields.PledgeAckNote))

    End Sub
    Public Function SaveToRecord() As String()

        Dim record(FinancialInfoFields.LAST_FIELD) As String

        'Write the current settings into the database
        record(FinancialInfoFields.FirstMonthOfFiscalYear) = CStr(FirstMonthOfFiscalYear)

        record(FinancialInfoFields.MinPledge) = CStr(MinimumPledge)
        record(FinancialInfoFields.MinUnpaid) = CStr(MinimumUnpaidPledge)

        record(FinancialInfoFields.BDTransFee) = CStr(BankDebitTransactionFee)
        record(FinancialInfoFields.BDPercFee) = CStr(BankDebitPercentageFee)
        record(FinancialInfoFields.CCTransFee) = CStr(CreditCardTransactionFee)
        record(FinancialInfoFields.CCPercFee) = CStr(CreditCardPercentageFee)

        record(FinancialInfoFields.PledgeAckNote) = PledgeAckNote

        Return record

    End Function
    ''' <summary>
    ''' Row numbers: the credit-card rows 4 and 5 come before the bank-debit rows 6 and 7, unlike
    ''' the field order above. LAST_FIELD follows PledgeAckNote, the last row.
    ''' </summary>
    Private Enum FinancialInfoFields
        FirstMonthOfFiscalYear = 1
        MinPledge = 2
        MinUnpaid = 3
        CCTransFee = 4
        CCPercFee = 5
        BDTransFee = 6
        BDPercFee = 7
        PledgeAckNote = 8
        LAST_FIELD = PledgeAckNote
    End Enum


End Class
