Namespace Global.Brinofen.BusinessObjects

    Public Class MxCustomisation

        Public Enum CustomisationFunction
            AllowDuplicateVendorsInterchanges = 0
            ClubToHO_PettyCashCollected_Update_HOClerkAuth = 1
            ControllerDjisGraphDisplay = 2
            Employee_CanUpdatePrimaryStore = 3
            ItemTransferImportMapping = 4
            LikeStores = 5
            PurchaseProductSelection = 6
            SupplyOrderHeaderAddSupplierCode = 7
            ZoneTypesToUse = 8
        End Enum

    End Class

End Namespace
