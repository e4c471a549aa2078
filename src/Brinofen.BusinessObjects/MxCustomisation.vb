Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds only the CustomisationFunction enum, which nests under this class's name.
    ''' </summary>
    Public Class MxCustomisation

        ''' <summary>The customisable functions whose per-entity settings CustomisationService reads.</summary>
        Public Enum CustomisationFunction
            ''' <summary>
            ''' No explicit values, so members number 0 to 15 in listed order; inserting one shifts
            ''' every later number.
            ''' </summary>
            AllowDuplicateVendorsInterchanges
            ClubToHO_PettyCashCollected_Update_HOClerkAuth
            ControllerDjisGraphDisplay
            Employee_CanUpdatePrimaryStore
            ForecastAdjustmentNumberOfQueues
            HOMenuUseIndentedViewForAllEntitiesOnVendorPages
            ItemTransferImportMapping
            LikeStores
            MessageQueuingQueueCount
            PurchaseOrderLongDescriptionFromVendorItem
            PurchaseProductSelection
            SOEZOrderCustomisationFlag
            SOZImportUseItemDescription
            SuggestedOrderUseCubeBasedForecast
            SupplyOrderHeaderAddSupplierCode
            ZoneTypesToUse
        End Enum

    End Class

End Namespace
