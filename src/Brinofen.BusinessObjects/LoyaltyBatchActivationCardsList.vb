Namespace Global.Brinofen.BusinessObjects

    Public Class LoyaltyBatchActivationCardsList
        Inherits DataTable

    End Class

End Namespace
