Namespace Global.Brinofen.Ordering.Services.Interfaces
    Public Interface IOrderHelperService
        ''' <summary>
        ''' Takes the supply order and vendor IDs as strings rather than numbers, and returns a
        ''' string.
        ''' </summary>
        Function CreateOnlingOrderReport(supplyOrderId As String, vendorId As String, userName As String) As String
    End Interface
End Namespace
