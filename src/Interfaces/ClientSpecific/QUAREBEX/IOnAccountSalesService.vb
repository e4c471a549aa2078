Imports Brinofen.QUAREBEX.BusinessObjects

Namespace Interfaces.ClientSpecific.QUAREBEX
    Public Interface IOnAccountSalesService
        ''' <summary>
        ''' Saves a customer from one OnAccountSalePolling record, with a userId passed alongside.
        ''' </summary>
        Sub SaveCustomer(onAccountSale As OnAccountSalePolling, userId As Long)
    End Interface
End Namespace
