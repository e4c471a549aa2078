Namespace Global.Brinofen.BusinessObjects.FuelManagement

    Public Enum FuelEventType
    End Enum

End Namespace
