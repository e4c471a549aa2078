Namespace Global.Brinofen.BusinessObjects

    Public Class InventoryItemSubGroupImport

    End Class

End Namespace
