Namespace Global.Brinofen.BusinessObjects

    Public Class EntitySalesItemUpdate

        Public Enum EntitySalesItemUpdateStatus
        End Enum

        Public Enum EntitySalesItemUpdateType
        End Enum

    End Class

End Namespace
