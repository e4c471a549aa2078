Namespace Interfaces
    Public Interface ITransactionSummaryService
    End Interface
End Namespace
