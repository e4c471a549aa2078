Namespace Global.Brinofen.BusinessObjects

    Public Class LoyaltyBatchActivation

    End Class

End Namespace
