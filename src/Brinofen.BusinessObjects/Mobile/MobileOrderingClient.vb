Namespace Global.Brinofen.BusinessObjects.Mobile

    ''' <summary>
    ''' A supply order received on a mobile device: the order (its columns kept in Items) and the
    ''' lines received, which are applied to the store's inventory together.
    ''' </summary>
    <Serializable()>
    Public Class MobileOrderingClient

        Public Property Order As TransactionSupplyOrder
        Public Property OrderDetail As TransactionSupplyOrderDetailList

    End Class

End Namespace
