Imports Brinofen.BusinessObjects

Namespace Interfaces
    ''' <summary>
    ''' Declares one operation that applies a transaction data-correction record.
    ''' </summary>
    Public Interface ITransactionSummaryService
        Sub DataCorrection(dataCorrection As TransactionDataCorrection)
    End Interface
End Namespace
