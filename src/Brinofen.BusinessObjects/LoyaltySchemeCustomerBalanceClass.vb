Namespace Global.Brinofen.BusinessObjects

    Public Class LoyaltySchemeCustomerBalanceClass

    End Class

End Namespace
