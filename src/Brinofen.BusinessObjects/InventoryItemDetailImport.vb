Namespace Global.Brinofen.BusinessObjects

    Public Class InventoryItemDetailImport


        Public Sub New()
        End Sub

    End Class

End Namespace
