Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A named List of OfflineBankingTransactionRecord that adds no members of its own.
    ''' </summary>
    Public Class OfflineBankingTransactionRecordList
        Inherits List(Of OfflineBankingTransactionRecord)

    End Class

End Namespace
