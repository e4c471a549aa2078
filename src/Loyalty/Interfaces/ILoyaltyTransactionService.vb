Imports Brinofen.BusinessObjects

Namespace Loyalty.Interfaces
    Public Interface ILoyaltyTransactionService
        ''' <summary>
        ''' Takes one LoyaltySchemeCustomerBalanceClass and returns nothing.
        ''' </summary>
        Sub AddBenefitPoints(customerBalance As LoyaltySchemeCustomerBalanceClass)
    End Interface
End Namespace
