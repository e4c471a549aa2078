Namespace Global.Brinofen.Ordering.Services.Interfaces
    Public Interface IVendorService
    End Interface
End Namespace
