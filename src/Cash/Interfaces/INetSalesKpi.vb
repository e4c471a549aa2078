Imports RENVATEC.Utilities

Namespace Cash.Interfaces
    Public Interface INetSalesKpi
        Property EntityId As Long
        ''' <summary>
        ''' Takes only a range; the store is carried by the settable EntityId.
        ''' </summary>
        Function GetTotal(range As DateRange) As Decimal?
    End Interface
End Namespace
