Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class LoyaltySchemeCustomerBalanceClass

        Public Property Reason As String

    End Class

End Namespace
