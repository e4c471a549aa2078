Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A banking transaction recorded offline, with the cash deposit it banks when there is one.</summary>
    <Serializable()>
    Public Class OfflineBankingTransactionRecord

        Public Property Transaction As BankingTransaction
        Public Property CashDeposit As TransactionCashDeposit

        Public Sub New()
        End Sub

        Public Sub New(ByVal transaction As BankingTransaction, ByVal cashDeposit As TransactionCashDeposit)
            Me.Transaction = transaction
            Me.CashDeposit = cashDeposit
        End Sub

    End Class

End Namespace
