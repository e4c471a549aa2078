' Validates one vendor pricing import record and collects every problem instead of stopping at the
' first. It first checks that the import's first vendor is linked to each entity in the imported
' zone, and that each of those entities has vendor items. It then checks the purchase and
' inventory units of measure. A unit with no configured directive must exist and must match the
' existing item's unit; a unit with a directive is compared through MatchStringWithDirective
' instead. Each failure adds a tagged MxEvent to the import's ValidationErrors and makes the
' result False. Last, it sets UpdateGenericItemPrice from the Price field directive.
Imports Brinofen.BusinessObjects

''' <summary>
''' ValidatorClass for vendor Pricing Import
''' </summary>
Public Class VendorPricingValidator
    Inherits ValidatorBase

#Region "   Declarations"

    Private _cachedVendorList As List(Of String)

#End Region

#Region "   Constructors"

    Public Sub New()
        MyBase.New()
        Me._cachedVendorList = New List(Of String)
    End Sub

#End Region


    ''' <summary>
    ''' VendorPricingValidator Validate method. This is to be called with a VendorPricingImport Object.
    ''' </summary>
    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean
        ' The flag starts True and is only ever set to False, so True is returned only when no
        ' check added an error.
        Dim success As Boolean = True
        ' The target must be a VendorPricingImport, because CType throws InvalidCastException for
        ' any other type.
        Dim import As VendorPricingImport = CType(target, VendorPricingImport)
        Dim vendor As Vendor
        Dim purchaseUOMDirective As String
        Dim inventoryUOMDirective As String


        ' With no vendors, all vendor and entity checks are skipped. Only the first vendor is
        ' checked, even if more are present.
        If import.Vendors.Count > 0 Then
            vendor = import.Vendors(0)

            For Each entityZone As EntityZone In import.Entities
                ' One error is added for each entity not linked to the vendor. The loop does not
                ' skip ahead, so the item check below still runs for that entity.
                If Not VendorEntityService.CheckExists(vendor.VendorID, entityZone.EntityID) Then
                    import.ValidationErrors.Add(New MxEvent( _
                         MxEvent.EventType.Validation, _
                         String.Format( _
                         "<E: The imported vendor is not assigned to a store in the imported Zone. Items for this vendor at this store will not be added or updated. :E>, " & _
                         "<V: {0} - {1}:V>, <Z: {2} :Z>, <S: {3} - {4} :S>, <R: {5} :R>", vendor.VendorName, vendor.VendorNumber, import.Zone, entityZone.Entity, entityZone.EntityID, import.RecordNumber)))
                    success = False
                End If

                Dim entityItemList As VendorEntityItemList = Nothing
                ' TryGetValue leaves entityItemList as Nothing when the key is absent, so a
                ' missing key and an empty list produce the same error. The key combines the
                ' vendor ID, the entity ID and the vendor item's vendor code.
                import.VendorEntityItemCollection.TryGetValue(import.GetVendorEntityItemKey(vendor.VendorID, entityZone.EntityID, import.VendorItem.VendorCode), entityItemList)

                If entityItemList Is Nothing OrElse entityItemList.Count = 0 Then
                    import.ValidationErrors.Add(New MxEvent( _
                       MxEvent.EventType.Validation, _
                       String.Format( _
                       "<E: The imported item is not assigned to a store in the imported Zone. :E>, " & _
                       "<V: {0} - {1} :V>, <VI: {2} :VI>, <I: {3} :I>, <LD: {4} :LD>, <Z: {5} :Z>, <S: {6} - {7} :S>, <R: {8} :R>", vendor.VendorName, vendor.VendorNumber, import.VendorItemCode, import.ItemCode, import.LogDescription, import.Zone, entityZone.Entity, entityZone.EntityID, import.RecordNumber)))
                    success = False
                End If
            Next
        End If

        ' The directives are read on every call. An absent entry leaves a directive as Nothing,
        ' which selects the existence-and-match checks below.
        purchaseUOMDirective = Nothing
        inventoryUOMDirective = Nothing
        If ValidationDirective.Contains("PurchaseUOM") Then
            purchaseUOMDirective = ValidationDirective("PurchaseUOM").Directive
        End If
        If ValidationDirective.Contains("InventoryUOM") Then
            inventoryUOMDirective = ValidationDirective("InventoryUOM").Directive
        End If

        'Validate UOMs exist 
        If Not String.IsNullOrEmpty(import.PurchaseUOM) OrElse Not String.IsNullOrEmpty(import.InventoryUOM) Then

            ' This block runs when either unit is non-empty, and both units are always checked.
            ' For example, a record with only PurchaseUOM set still sends its empty InventoryUOM
            ' through the inventory checks.
            If String.IsNullOrEmpty(purchaseUOMDirective) Then
                'Only validate UOM if a directive has not been set. 
                If Not Services.UnitOfMeasureService.CheckUnitOfMeasureExists(import.PurchaseUOM) Then
                    success = False
                    import.ValidationErrors.Add(New MxEvent( _
                        MxEvent.EventType.Validation, _
                        String.Format( _
                        "<E: Purchase UOM does not exist :E>, " & _
                        "<M: {0} :M>, <V: {1} :V>, <I: {2} :I>, <VI: {3} :VI>, <LD: {4} :LD>, <R: {5} :R>, <Z: {6} :Z>", import.PurchaseUOM, import.VendorCode, import.ItemCode, import.VendorItemCode, import.LogDescription, import.RecordNumber, import.Zone)))
                ElseIf Not import.Item.PurchaseUnit = import.PurchaseUOM Then
                    ' This is reached only when the purchase unit exists but differs from the
                    ' item's PurchaseUnit. Because of the ElseIf, a missing unit gives one error,
                    ' not two.
                    success = False
                    import.ValidationErrors.Add(New MxEvent( _
                       MxEvent.EventType.Validation, _
                       String.Format( _
                       "<E: Purchase UOM does not match existing items Purchase UOM :E>," & _
                       "<M: Imported UOM: {0} and Item UOM: {1} :M>, <V: {2} :V>, <I: {3} :I>, <VI: {4} :VI>, <LD: {5} :LD>, <R: {6} :R>, <Z: {7} :Z>", import.PurchaseUOM, import.Item.PurchaseUnit, import.VendorCode, import.ItemCode, import.VendorItemCode, import.LogDescription, import.RecordNumber, import.Zone)))
                End If
            Else
                ' With a directive set, the existence check is skipped entirely.
                ' MatchStringWithDirective decides from the item's unit, the imported unit and the
                ' directive text.
                If Not MatchStringWithDirective(import.Item.PurchaseUnit, import.PurchaseUOM, purchaseUOMDirective) Then
                    success = False
                    import.ValidationErrors.Add(New MxEvent( _
                       MxEvent.EventType.Validation, _
                       String.Format( _
                       "<E: Purchase UOM does not match existing items Purchase UOM :E>," & _
                       "<M: Imported UOM: {0} and Item UOM: {1} :M>, <V: {2} :V>, <I: {3} :I>, <VI: {4} :VI>, <LD: {5} :LD>, <R: {6} :R>, <Z: {7} :Z>", import.PurchaseUOM, import.Item.PurchaseUnit, import.VendorCode, import.ItemCode, import.VendorItemCode, import.LogDescription, import.RecordNumber, import.Zone)))
                End If
            End If
            ' The inventory unit takes the same two-way split independently. Purchase can
            ' therefore use a directive while inventory uses the existence check, or the other way
            ' round.
            If String.IsNullOrEmpty(inventoryUOMDirective) Then
                If Not Services.UnitOfMeasureService.CheckUnitOfMeasureExists(import.InventoryUOM) Then
                    success = False
                    import.ValidationErrors.Add(New MxEvent( _
                        MxEvent.EventType.Validation, _
                        String.Format( _
                        "<E: Inventory UOM does not exist :E>, <M: {0} :M>, <V: {1} :V>, <I: {2} :I>, <VI: {3} :VI>, <LD: {4} :LD>, <R: {5} :R>, <Z: {6} :Z>", import.InventoryUOM, import.VendorCode, import.ItemCode, import.VendorItemCode, import.LogDescription, import.RecordNumber, import.Zone)))
                ElseIf Not import.Item.InventoryUnit = import.InventoryUOM Then
                    success = False
                    import.ValidationErrors.Add(New MxEvent( _
                       MxEvent.EventType.Validation, _
                       String.Format( _
                       "<E: Inventory UOM does not match existing items Inventory UOM :E>, " & _
                       "<M: Imported UOM: {0} and Item UOM: {1} :M>, <V: {2} :V>, <I: {3} :I>, <VI: {4} :VI>, <LD: {5} :LD>, <R: {6} :R>, <Z: {7} :Z>", import.InventoryUOM, import.Item.InventoryUnit, import.VendorCode, import.ItemCode, import.VendorItemCode, import.LogDescription, import.RecordNumber, import.Zone)))
                End If
            Else
                If Not MatchStringWithDirective(import.Item.InventoryUnit, import.InventoryUOM, inventoryUOMDirective) Then
                    success = False
                    import.ValidationErrors.Add(New MxEvent( _
                       MxEvent.EventType.Validation, _
                       String.Format( _
                       "<E: Inventory UOM does not match existing items Inventory UOM :E>, " & _
                       "<M: Imported UOM: {0} and Item UOM: {1} :M>, <V: {2} :V>, <I: {3} :I>, <VI: {4} :VI>, <LD: {5} :LD>, <R: {6} :R>, <Z: {7} :Z>", import.InventoryUOM, import.Item.InventoryUnit, import.VendorCode, import.ItemCode, import.VendorItemCode, import.LogDescription, import.RecordNumber, import.Zone)))
                End If
            End If

            ' Convertibility is checked only when neither unit has a directive. For example, a
            ' PurchaseUOM directive with no inventory directive still checks that the inventory
            ' unit exists, but skips this conversion check.
            If String.IsNullOrEmpty(purchaseUOMDirective) AndAlso String.IsNullOrEmpty(inventoryUOMDirective) Then
                'Validate that conversion can happen. 
                If Not Services.UnitService.CheckConversionValid(import.PurchaseUOM, import.InventoryUOM) Then
                    success = False
                    import.ValidationErrors.Add(New MxEvent( _
                        MxEvent.EventType.Validation, _
                        String.Format( _
                        "23. <E: Conversion from Inventory UOM to Purchase UOM is not valid :E>, " & _
                        "<M: Inventory UOM: {0} and Purchase UOM {1} :M>, <V: {2} V:>, <I: {3} :I>, <VI: {4} :VI>, <LD: {5} :LD>, <R: {6} :R>, <Z: {7} :Z>", import.InventoryUOM, import.PurchaseUOM, import.VendorCode, import.ItemCode, import.VendorItemCode, import.LogDescription, import.RecordNumber, import.Zone)))
                End If
            End If
        End If
        ' This runs whether or not earlier checks failed, and also when both units are empty.
        import.UpdateGenericItemPrice = CheckFieldDirective("Price", "{UpdateGenericItemPrice}")

        ' This only clears the local reference. The caller's object keeps the errors added to its
        ' ValidationErrors.
        import = Nothing
        Return success
    End Function

End Class
