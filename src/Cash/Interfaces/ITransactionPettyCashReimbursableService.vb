Imports Brinofen.BusinessObjects.Cash

Namespace Cash.Interfaces
    Public Interface ITransactionPettyCashReimbursableService
        ''' <summary>
        ''' Both the read and the delete take an optional SqlTransaction, so a caller can run the
        ''' pair inside one transaction of its own.
        ''' </summary>
        Function GetTransactionPettyCashReimbursableById(transactionPettyCashId As Long, Optional transaction As SqlClient.SqlTransaction = Nothing) As TransactionPettyCashReimbursable
        Sub DeleteTransactionPettyCashReimbursable(reimbursable As TransactionPettyCashReimbursable, Optional transaction As SqlClient.SqlTransaction = Nothing)
    End Interface
End Namespace
