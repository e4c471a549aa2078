Namespace Global.Brinofen.BusinessObjects

    Public Class InventoryItemGroupImport

    End Class

End Namespace
