Option Compare Text
Option Explicit On

Public Class WindowFinance

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Text = "Finance"

        ' The window opens only with right 5. Without right 6, the Administration tab is removed
        ' and no deposit or pledge acknowledgement can be made.
        If UserAccess(UserAccessTypes.EDIT_TRANSACTIONS) Then
            With AdminList.Items
                .Add("Manage Automatic Payments", Nothing, AddressOf ManageAutomaticPayments)
                .Add("Edit Funds", Nothing, AddressOf EditFunds)
                .Add("Edit Fund Settings", Nothing, AddressOf EditFundSettings)
                .Add("Edit Deposit Type Accounts", Nothing, AddressOf EditDepositTypeAccounts)
                .Add(String.Empty)
                .Add("Validate Data", Nothing, AddressOf ValidateTransactions)
                .Add("Audit Data", Nothing, AddressOf AuditTransactions)
            End With
        Else
            WinTabPages.TabPages.Remove(AdminPage)
        End If

        ' Reports.Create and Reports.CreateMailingLabels read the item text as the report name and
        ' the Tag as its category.
        With ReportsList1.Items
            With .Add("GIVING AND PAYMENTS")
                .Font = New System.Drawing.Font(.Font, FontStyle.Bold)
            End With
            .Add(Reports.PLEDGES_SUMMARY, Nothing, AddressOf Reports.Create).Tag = Reports.Categories.GIVING
            .Add(Reports.FEES_SUMMARY, Nothing, AddressOf Reports.Create).Tag = Reports.Categories.GIVING
            .Add(Reports.CONTRIBUTIONS_SUMMARY, Nothing, AddressOf Reports.Create).Tag = Reports.Categories.GIVING
            .Add(Reports.PAYMENTS_SUMMARY, Nothing, AddressOf Reports.Create).Tag = Reports.Categories.GIVING
            .Add(Reports.GIVING_SUMMARY, Nothing, AddressOf Reports.Create).Tag = Reports.Categories.GIVING
            .Add(Reports.GIVING_RESULTS, Nothing, AddressOf Reports.Create).Tag = Reports.Categories.GIVING
            .Add(Reports.FUNDS_TOTALS, Nothing, AddressOf Reports.Create).Tag = Reports.Categories.GIVING
            .Add(Reports.GIVING_DATA, Nothing, AddressOf Reports.Create).Tag = Reports.Categories.GIVING
            .Add(String.Empty)
            With .Add("PLEDGES")
                .Font = New System.Drawing.Font(.Font, FontStyle.Bold)
            End With
            .Add(Reports.UNPAID_PLEDGES, Nothing, AddressOf Reports.Create).Tag = Reports.Categories.GIVING
            .Add(Reports.OVERPAID_PLEDGES, Nothing, AddressOf Reports.Create).Tag = Reports.Categories.GIVING
            .Add(Reports.UNACKNOWLEDGED_PLEDGES, Nothing, AddressOf Reports.Create).Tag = Reports.Categories.GIVING
            .Add(Reports.PLEDGE_EXEMPTIONS, Nothing, AddressOf Reports.Create).Tag = Reports.Categories.GIVING
            .Add(String.Empty)
            With .Add("GIVERS")
                .Font = New System.Drawing.Font(.Font, FontStyle.Bold)
            End With
            .Add(Reports.MEMBERS_BELOW_MINIMUM, Nothing, AddressOf Reports.Create).Tag = Reports.Categories.GIVING
            .Add(Reports.NONCONTRIBUTORS, Nothing, AddressOf Reports.Create).Tag = Reports.Categories.GIVING
            .Add(Reports.DID_NOT_RENEW_GIVING, Nothing, AddressOf Reports.Create).Tag = Reports.Categories.GIVING
        End With

        ' Placed after ReportsList1 is filled and laid out (Mono sizes it only on layout), so its
        ' width includes its items, plus a 25-pixel gap.
        ReportsList1.PerformLayout()
        ReportsList2.Left = ReportsList1.Left + ReportsList1.Width + 25
        With ReportsList2.Items
            With .Add("TRANSACTIONS")
                .Font = New System.Drawing.Font(.Font, FontStyle.Bold)
            End With
            .Add(Reports.TRANSACTIONS_DETAIL, Nothing, AddressOf Reports.Create).Tag = Reports.Categories.TRANSACTIONS
            .Add(Reports.AUTO_PAYMENT_TRANS_DETAIL, Nothing, AddressOf Reports.Create).Tag = Reports.Categories.TRANSACTIONS
            .Add(Reports.BANK_DEBIT_TRANS_DETAIL, Nothing, AddressOf Reports.Create).Tag = Reports.Categories.TRANSACTIONS
            .Add(Reports.CREDIT_CARD_TRANS_DETAIL, Nothing, AddressOf Reports.Create).Tag = Reports.Categories.TRANSACTIONS
            .Add(String.Empty)
            With .Add("AUTOMATIC PAYMENTS")
                .Font = New System.Drawing.Font(.Font, FontStyle.Bold)
            End With
            .Add(Reports.ACTIVE_AUTO_PAYMENTS, Nothing, AddressOf Reports.Create).Tag = Reports.Categories.TRANSACTIONS
            .Add(Reports.EXPIRED_AUTO_PAYMENTS, Nothing, AddressOf Reports.Create).Tag = Reports.Categories.TRANSACTIONS
            .Add(String.Empty)
            With .Add("DEPOSITS")
                .Font = New System.Drawing.Font(.Font, FontStyle.Bold)
            End With
            If UserAccess(UserAccessTypes.EDIT_TRANSACTIONS) Then
                .Add("Make Deposit", Nothing, AddressOf MakeDeposit)
            End If
            ' The deposit documents ask which deposit before Reports.Create is called.
            .Add(Reports.DEPOSIT_REPORT, Nothing, AddressOf CreateDepositDocument)
            .Add(Reports.DEPOSIT_SLIP, Nothing, AddressOf CreateDepositDocument)
            .Add(Reports.DEPOSITS_SUMMARY, Nothing, AddressOf Reports.Create).Tag = Reports.Categories.TRANSACTIONS
        End With

        ReportsList2.PerformLayout()
        ReportsList3.Left = ReportsList2.Left + ReportsList2.Width + 25
        With ReportsList3.Items
            ' Statements.Create without a donor makes the statement for every donor.
            With .Add("STATEMENTS")
                .Font = New System.Drawing.Font(.Font, FontStyle.Bold)
            End With
            If UserAccess(UserAccessTypes.EDIT_TRANSACTIONS) Then
                .Add(Statements.PLEDGEACK, Nothing, AddressOf Statements.Create)
            End If
            .Add(Statements.PLEDGE, Nothing, AddressOf Statements.Create)
            .Add(Statements.CONTRIBUTIONS, Nothing, AddressOf Statements.Create)
            .Add(Statements.FEE, Nothing, AddressOf Statements.Create)
            .Add(Statements.PAYMENTS, Nothing, AddressOf Statements.Create)
            .Add(String.Empty)
            With .Add("LISTS")
                .Font = New System.Drawing.Font(.Font, FontStyle.Bold)
            End With
            .Add(Lists.FUNDS, Nothing, AddressOf Lists.Create)
            .Add(Lists.AFFIRMED_HOUSEHOLDS, Nothing, AddressOf Lists.Create)
            .Add(String.Empty)
            With .Add("MAILING LABELS")
                .Font = New System.Drawing.Font(.Font, FontStyle.Bold)
            End With
            .Add(Labels.HOUSEHOLDS_DONORS, Nothing, AddressOf Labels.Create)
            ' Same names as the reports, which CreateMailingLabels runs for their labels only.
            .Add(Reports.MEMBERS_BELOW_MINIMUM, Nothing, AddressOf Reports.CreateMailingLabels).Tag = Reports.Categories.GIVING
            .Add(Reports.NONCONTRIBUTORS, Nothing, AddressOf Reports.CreateMailingLabels).Tag = Reports.Categories.GIVING
            .Add(Reports.DID_NOT_RENEW_GIVING, Nothing, AddressOf Reports.CreateMailingLabels).Tag = Reports.Categories.GIVING
        End With

    End Sub

    ''' <summary>
    ''' Every change here is made in a dialog that saves before it closes, so nothing is ever left
    ''' unsaved.
    ''' </summary>
    Public Function CheckSave() As Boolean
        Return True
    End Function

#Region " DEPOSITS "

    ''' <summary>
    ''' Deposits every cash, check, debit, credit card, securities and other item entered since the
    ''' last deposit, marks each with the new deposit's ID, and then offers its Deposit Report.
    ''' </summary>
    Private Sub MakeDeposit(ByVal sender As Object, ByVal e As EventArgs)

        Dim Title As String = sender.Text
        Dim Items As New List(Of objTransaction)
        Dim FirstItem, LastItem As Integer

        ' Transaction IDs only grow, so the items not yet deposited follow the last deposit's
        ' range.
        With Databases.Transactions
            FirstItem = .LastTransactionDeposited + 1
            LastItem = .Count
            For ID As Integer = FirstItem To LastItem
                If .Records(ID).IsDepositItem Then Items.Add(.Records(ID))
            Next
        End With

        If Items.Count = 0 Then
            MsgBox("No items found", MsgBoxStyle.OkOnly, Title)
            Exit Sub
        End If
        If MsgBox("Deposit " & Items.Count & " items?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Title) <> MsgBoxResult.Yes Then Exit Sub

        StatusBarManager.Updating()
        Dim Deposit As objDeposit = Databases.Transactions.NewDeposit()
        With Deposit
            .DepositDate = Now.Date
            .FirstTransaction = FirstItem
            .LastTransaction = LastItem
            Databases.Transactions.BeginUpdate()
            For Each Item As objTransaction In Items
                Item.DepositID = .ID
                ' Update settles the fee, so the totals are taken after it, net of fees.
                Item.Update()
                Select Case Item.TransType
                    Case TransTypes.Cash : .TotalCash += Item.NetAmount
                    Case TransTypes.Check : .TotalChecks += Item.NetAmount
                    Case TransTypes.Debit : .TotalDebits += Item.NetAmount
                    Case TransTypes.CreditCard : .TotalCreditCard += Item.NetAmount
                    Case TransTypes.Securities : .TotalSecurities += Item.NetAmount
                    Case Else : .TotalOther += Item.NetAmount
                End Select
            Next
            Databases.Transactions.EndUpdate()
            .Update()
        End With
        StatusBarManager.Clear()

        Reports.Create(Reports.DEPOSIT_REPORT, Reports.Categories.DEPOSITS, New Object() {Deposit.ID})

    End Sub

    ''' <summary>
    ''' Deposit Report and Deposit Slip: the item text names the document, and the deposit is chosen
    ''' from a list that starts with the newest.
    ''' </summary>
    Private Sub CreateDepositDocument(ByVal sender As Object, ByVal e As EventArgs)

        Dim Title As String = sender.Text
        Dim Deposits As Collection = Databases.Transactions.Deposits
        Dim DepositID As String

        If Deposits.Count = 0 Then
            MsgBox("No items found", MsgBoxStyle.OkOnly, Title)
            Exit Sub
        End If

        Dim Entries(Deposits.Count - 1) As String
        For N As Integer = 1 To Deposits.Count
            With DirectCast(Deposits(N), objDeposit)
                Entries(N - 1) = .ID & "   " & Format(.DepositDate, "MMM-dd-yyyy") & "   " & AsCurrency(.TotalAmount)
            End With
        Next

        Using DepositList As New formSimpleSelectList(Title, Entries)
            With DepositList
                .SelectList.SelectedIndex = 0
                If .ShowDialog() <> DialogResult.OK Then Exit Sub
                DepositID = DirectCast(Deposits(.SelectList.SelectedIndex + 1), objDeposit).ID
            End With
        End Using

        Reports.Create(Title, Reports.Categories.DEPOSITS, New Object() {DepositID})

    End Sub

#End Region

#Region " ADMINISTRATION "

    Private Sub ManageAutomaticPayments(ByVal sender As Object, ByVal e As EventArgs)
        Using AutoPaySettings As New FormAutoPaySettings
            AutoPaySettings.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Names added to the list become new funds and funds taken off it are archived. The list's
    ''' order becomes the funds' order.
    ''' </summary>
    Private Sub EditFunds(ByVal sender As Object, ByVal e As EventArgs)

        Dim Title As String = sender.Text
        Dim RemovedFunds As New Collection
        Dim ListedFunds As New List(Of objFund)

        Using FundNames As New FormEditNames(Title)
            With FundNames
                For Each Fund As objFund In Databases.Transactions.Funds
                    If Fund.IsActive Then
                        .NamesList.Items.Add(Fund)
                        RemovedFunds.Add(Fund, Fund.ID)
                    End If
                Next
                ' OK means names were added or removed, Yes that the order changed as well.
                Select Case .ShowDialog()
                    Case DialogResult.OK, DialogResult.Yes
                    Case Else : Exit Sub
                End Select
                ' A new name is a String; its fund's settings are asked for before anything is
                ' saved.
                For Each Item As Object In .NamesList.Items
                    If TypeOf Item Is objFund Then
                        RemovedFunds.Remove(DirectCast(Item, objFund).ID)
                        ListedFunds.Add(Item)
                    Else
                        Dim NewFund As objFund = Databases.Transactions.NewFund()
                        NewFund.Name = Item
                        AskFundSettings(NewFund)
                        ListedFunds.Add(NewFund)
                    End If
                Next
            End With
        End Using

        StatusBarManager.Updating()
        With Databases.Transactions
            .BeginFundsUpdate()
            For N As Integer = 0 To ListedFunds.Count - 1
                ListedFunds(N).Order = N + 1
                ListedFunds(N).Update()
            Next
            For Each Fund As objFund In RemovedFunds
                Fund.IsActive = False
                Fund.Update()
            Next
            .EndFundsUpdate()
            .ResetFunds()
        End With
        StatusBarManager.Clear()

    End Sub

    Private Sub EditFundSettings(ByVal sender As Object, ByVal e As EventArgs)

        Dim Title As String = sender.Text
        Dim Fund As objFund

        Using FundLookup As New FormLookup(Title)
            With FundLookup
                For Each ActiveFund As objFund In Databases.Transactions.Funds
                    If ActiveFund.IsActive Then .LookupList.Items.Add(ActiveFund)
                Next
                If .ShowDialog() <> DialogResult.OK Then Exit Sub
                Fund = .LookupList.SelectedItem
            End With
        End Using

        ' A blank or cancelled answer keeps the name.
        Dim NewName As String = InputBox("Name", Fund.Name, Fund.Name)
        If IsNotBlank(NewName) Then Fund.Name = NewName
        AskFundSettings(Fund)
        StatusBarManager.Updating()
        Fund.Update()
        Databases.Transactions.ResetFunds()
        StatusBarManager.Clear()

    End Sub

    ''' <summary>
    ''' Each question's default answer is the fund's current setting. Nothing is saved here.
    ''' </summary>
    Private Sub AskFundSettings(ByVal Fund As objFund)
        With Fund
            .IsTaxDeductible = (MsgBox("Tax deductible?",
                                       MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or If(.IsTaxDeductible, MsgBoxStyle.DefaultButton1, MsgBoxStyle.DefaultButton2),
                                       .Name) = MsgBoxResult.Yes)
            .IsPledge = (MsgBox("Pledge fund?",
                                MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or If(.IsPledge, MsgBoxStyle.DefaultButton1, MsgBoxStyle.DefaultButton2),
                                .Name) = MsgBoxResult.Yes)
            If .IsPledge Then .PledgeDueDate = Value.ToDate(InputBox("Pledge due date", .Name, AsDateShort(.PledgeDueDate)))
            .QuickbooksAccount = InputBox("Quickbooks account", .Name, .QuickbooksAccount)
        End With
    End Sub

    ''' <summary>
    ''' Deposit type n is item n of DepositTypes, so the list index plus one finds the type.
    ''' </summary>
    Private Sub EditDepositTypeAccounts(ByVal sender As Object, ByVal e As EventArgs)

        Dim DepositTypes As Collection = Databases.Transactions.DepositTypes
        Dim Entries(DepositTypes.Count - 1) As String
        For N As Integer = 1 To DepositTypes.Count
            With DirectCast(DepositTypes(N), objDepositType)
                Entries(N - 1) = .Name & "   " & .QuickbooksAccount
            End With
        Next

        Using TypeList As New formSimpleSelectList(CStr(sender.Text), Entries)
            If TypeList.ShowDialog() <> DialogResult.OK Then Exit Sub
            With DirectCast(DepositTypes(TypeList.SelectList.SelectedIndex + 1), objDepositType)
                .QuickbooksAccount = InputBox("Quickbooks account", .Name, .QuickbooksAccount)
            End With
        End Using
        StatusBarManager.Updating()
        Databases.Transactions.UpdateDepositTypes()
        StatusBarManager.Clear()

    End Sub

    Private Sub ValidateTransactions(ByVal sender As Object, ByVal e As EventArgs)
        DirectCast(MdiParent, WindowMain).TestValidate(sender, e)
    End Sub

    Private Sub AuditTransactions(ByVal sender As Object, ByVal e As EventArgs)
        DirectCast(MdiParent, WindowMain).TestAudit(sender, e)
    End Sub

#End Region

End Class
