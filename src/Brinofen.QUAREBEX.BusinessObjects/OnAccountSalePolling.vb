Namespace Global.Brinofen.QUAREBEX.BusinessObjects

    ''' <summary>
    ''' Marked Serializable so that binary serialization accepts it; it holds data only.
    ''' </summary>
    <Serializable()>
    Public Class OnAccountSalePolling

        Public Property EntityId As Long
        Public Property TransactionTime As DateTime
        Public Property PosTransactionId As Long

    End Class

End Namespace
