Namespace Global.Brinofen.Inventory.BusinessObjects

    ''' <summary>
    ''' EndOfDay is the only member and, at zero, the default value.
    ''' </summary>
    Public Enum InventoryAdjustType
        EndOfDay = 0
    End Enum

End Namespace
