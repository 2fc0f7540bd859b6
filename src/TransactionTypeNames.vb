' Gathers the text names of transaction types as constants so that every use spells each name the
' same way.
Option Compare Text
Public Class TransactionTypeNames
    Public Const PLEDGE As String = "Pledge"
    Public Const CONTRIBUTION As String = "Contribution"
    Public Const AUTOPAYMENT As String = "Automatic Payment"
    Public Const PAYMENT As String = "Donation/Payment"
    Public Const EDIT As String = "Edit"
    Public Const SUNDAY As String = "Sunday Donations"
End Class
