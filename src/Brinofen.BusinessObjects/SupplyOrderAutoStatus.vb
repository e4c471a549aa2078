Namespace Global.Brinofen.BusinessObjects

    Public Enum SupplyOrderAutoStatus
    End Enum

End Namespace
