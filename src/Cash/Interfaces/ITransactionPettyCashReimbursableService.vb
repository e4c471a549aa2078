Imports Brinofen.BusinessObjects.Cash

Namespace Cash.Interfaces
    Public Interface ITransactionPettyCashReimbursableService
        Function GetTransactionPettyCashReimbursableById(transactionPettyCashId As Long) As TransactionPettyCashReimbursable
        Sub DeleteTransactionPettyCashReimbursable(reimbursable As TransactionPettyCashReimbursable)
    End Interface
End Namespace
