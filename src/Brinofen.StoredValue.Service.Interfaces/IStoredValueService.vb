Namespace Global.Brinofen.StoredValue.Service.Interfaces
    Public Interface IStoredValueService
    End Interface
End Namespace
