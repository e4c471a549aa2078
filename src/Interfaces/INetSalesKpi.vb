Namespace Interfaces
    Public Interface INetSalesKpi
    End Interface
End Namespace
