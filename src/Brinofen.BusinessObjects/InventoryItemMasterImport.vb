Namespace Global.Brinofen.BusinessObjects

    Public Class InventoryItemMasterImport

    End Class

End Namespace
