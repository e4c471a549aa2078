Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A serializable list of LoyaltyBatchActivationCards, adding nothing to List.
    ''' </summary>
    <Serializable()>
    Public Class LoyaltyBatchActivationCardsList
        Inherits List(Of LoyaltyBatchActivationCards)

    End Class

End Namespace
