Imports Brinofen.BusinessObjects

Namespace Loyalty.Interfaces
    Public Interface ILoyaltyCustomerSchemeService
        ''' <summary>
        ''' Takes a Long customer information id and returns one SchemeCustomer.
        ''' </summary>
        Function GetByCustomerID(customerInformationId As Long) As SchemeCustomer
    End Interface
End Namespace
