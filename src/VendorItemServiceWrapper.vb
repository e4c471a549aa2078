' Makes the VendorItemService lookup available through the IVendorItemService interface by
' forwarding calls unchanged.
Imports Brinofen.Services.Interfaces
Imports Brinofen.BusinessObjects
Public Class VendorItemServiceWrapper
    Implements IVendorItemService

    Public Function ListByVendorIDVendorCode(vendorID As Long, vendorCode As String) As VendorItem Implements IVendorItemService.ListByVendorIDVendorCode
        ' Returns whatever VendorItemService yields, including for unmatched codes.
        Return VendorItemService.ListByVendorIDVendorCode(vendorID, vendorCode)
    End Function

End Class
