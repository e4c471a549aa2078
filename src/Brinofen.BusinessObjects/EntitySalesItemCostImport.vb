Namespace Global.Brinofen.BusinessObjects

    Public Enum EntitySalesItemCostImport
        Empty = 0
    End Enum

End Namespace
