Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one Banking header together with an OfflineBankingTransactionRecordList of detail
    ''' records.
    ''' </summary>
    <Serializable()>
    Public Class OfflineBankingRecord

        Public Property BankingHeader As Brinofen.BusinessObjects.Banking
        Public Property BankingDetail As OfflineBankingTransactionRecordList

    End Class

End Namespace
