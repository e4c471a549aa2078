Imports Brinofen.BusinessObjects

Namespace Interfaces
    Public Interface IVendorItemService
        ''' <summary>
        ''' Despite its List prefix, returns one VendorItem rather than a collection.
        ''' </summary>
        Function ListByVendorIDVendorCode(vendorID As Long, vendorCode As String) As VendorItem
    End Interface
End Namespace
