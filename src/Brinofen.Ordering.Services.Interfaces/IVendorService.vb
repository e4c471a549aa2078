Imports Brinofen.BusinessObjects

Namespace Global.Brinofen.Ordering.Services.Interfaces
    Public Interface IVendorService
        ''' <summary>
        ''' Saves one vendor taken from a VendorImport record.
        ''' </summary>
        Sub SaveVendorFromImport(vendorImport As VendorImport)
    End Interface
End Namespace
