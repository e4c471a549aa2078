Namespace Global.Brinofen.BusinessObjects

    Public Class LoyaltySchemeCustomerBalanceClass

        Public Property Reason As String

    End Class

End Namespace
