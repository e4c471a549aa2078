Namespace Global.Brinofen.BusinessObjects

    Public Class LoyaltyBatchActivationCardsList
        Inherits List(Of LoyaltyBatchActivationCards)

    End Class

End Namespace
