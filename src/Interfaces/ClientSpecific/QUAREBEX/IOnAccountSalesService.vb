Namespace Interfaces.ClientSpecific.QUAREBEX
    Public Interface IOnAccountSalesService
    End Interface
End Namespace
