Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One line of MobileDelivery.Details: the line Id, its price and the returned quantity.
    ''' </summary>
    <Serializable()>
    Public Class MobileDeliveryDetail

        Public Property ReturnedQuantity As Decimal
        Public Property Id As Long
        Public Property Price As Decimal

    End Class

End Namespace
