Namespace Global.Brinofen.BusinessObjects

    Public Class LoyaltyPollingInformation

    End Class

End Namespace
