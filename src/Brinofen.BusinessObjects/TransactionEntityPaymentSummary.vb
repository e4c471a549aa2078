Namespace Global.Brinofen.BusinessObjects

    ''' <summary>What is paid into one bank account: fee and invoice totals due, and the amount paid.</summary>
    Public Class TransactionEntityPaymentSummary

        ''' <summary>No account: AccountsLinkID is Long.MinValue.</summary>
        Public Shared ReadOnly Property Empty As TransactionEntityPaymentSummary
            Get
                ' Each call returns a fresh instance. The Long.MinValue id keeps it apart from
                ' real account ids, but adding two such items to the keyed collection would clash
                ' on that key.
                Return New TransactionEntityPaymentSummary() With {.AccountsLinkID = Long.MinValue}
            End Get
        End Property

        ''' <summary>
        ''' AccountsLinkID is the key used by TransactionEntityPaymentSummaryCollection, so set it
        ''' before adding an item, not after.
        ''' </summary>
        Public Property AccountsLinkID As Long
        Public Property BankAccount As String = String.Empty
        Public Property BSBNumber As String = String.Empty
        Public Property BankAccountNumber As String = String.Empty
        Public Property FeeTotal As Decimal
        Public Property InvoiceTotal As Decimal
        Public Property TotalDue As Decimal
        Public Property PayAmount As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Copies all eight properties one by one, and the source must not be Nothing.
        ''' </summary>
        Public Sub New(ByVal source As TransactionEntityPaymentSummary)
            AccountsLinkID = source.AccountsLinkID
            BankAccount = source.BankAccount
            BSBNumber = source.BSBNumber
            BankAccountNumber = source.BankAccountNumber
            FeeTotal = source.FeeTotal
            InvoiceTotal = source.InvoiceTotal
            TotalDue = source.TotalDue
            PayAmount = source.PayAmount
        End Sub

        ''' <summary>The two summaries' amounts added, with the first one's bank details; the caller sets the account.</summary>
        Public Shared Operator +(ByVal first As TransactionEntityPaymentSummary, ByVal second As TransactionEntityPaymentSummary) As TransactionEntityPaymentSummary
            ' AccountsLinkID is left at 0 in the result. For example, FeeTotal 100 and PayAmount
            ' 40 plus FeeTotal 50 and PayAmount 10 give FeeTotal 150 and PayAmount 50, and the
            ' second operand's bank details are dropped. A Nothing operand throws
            ' NullReferenceException.
            Return New TransactionEntityPaymentSummary() With {
                .BankAccount = first.BankAccount,
                .BSBNumber = first.BSBNumber,
                .BankAccountNumber = first.BankAccountNumber,
                .FeeTotal = first.FeeTotal + second.FeeTotal,
                .InvoiceTotal = first.InvoiceTotal + second.InvoiceTotal,
                .TotalDue = first.TotalDue + second.TotalDue,
                .PayAmount = first.PayAmount + second.PayAmount}
        End Operator

    End Class

End Namespace
