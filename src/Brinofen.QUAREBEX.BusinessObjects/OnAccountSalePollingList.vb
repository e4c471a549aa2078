Namespace Global.Brinofen.QUAREBEX.BusinessObjects

    ''' <summary>
    ''' A named list type marked Serializable, so a whole batch can be serialized as one object.
    ''' </summary>
    <Serializable()>
    Public Class OnAccountSalePollingList
        Inherits List(Of OnAccountSalePolling)

    End Class

End Namespace
