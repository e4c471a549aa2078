Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.AutoNotification

Partial Public Class VendorPricingImportProvider

    ''' <summary>Tells the task's subscribers how many vendor prices the audited import recorded.</summary>
    Private Sub GenerateVendorPricingImportAutoNotification(ByVal auditID As Long, ByVal esl As ExecutionStatusList, ByVal importClassSet As DataImportClassSet,
                                                            ByVal dataImportTask As DataImportTask, ByVal executingUser As BusinessUser)
        Dim details As VendorPricingImportDetailsList = GetVendorPriceImportDetailsList(auditID)
        Dim body As String = String.Format("Vendor pricing import (audit {0}) recorded {1} price(s).", auditID, If(details Is Nothing, 0, details.Count))
        AutoNotificationService.SendAutoNotificationByNoticeTypeAndTask(AutoNotificationType.DataImportTaskComplete, dataImportTask.TaskNameId,
                                                                        "Vendor Pricing Import", body, If(executingUser IsNot Nothing, executingUser.UserID, 0L), 1L)
    End Sub

    ''' <summary>An action item carrying the record's price update fields, occurring once on the given day.</summary>
    Private Shared Function NewPriceUpdateActionItem(ByVal record As VendorPricingImport, ByVal onDate As Date) As ActionItem
        Return New ActionItem With {.Title = "Vendor Pricing Import", .Description = record.LogDescription, .IsActive = True,
            .PriceUpdateVendorCode = record.VendorCode, .PriceUpdateVendorItemCode = record.VendorItemCode, .PriceUpdateItemCode = record.ItemCode,
            .PriceUpdateZone = record.Zone, .PriceUpdateDescription = record.LogDescription, .PriceUpdatePurchaseUOM = record.PurchaseUOM,
            .PriceUpdateInventoryUOM = record.InventoryUOM, .Pattern = New DatePattern With {.StartDate = onDate.Date, .EndDate = onDate.Date, .Occurences = 1}}
    End Function

    ''' <summary>Records a price update that takes effect now: it ends (is effective to) today.</summary>
    Private Sub AddActionItemAtEffectiveToDate(ByVal record As VendorPricingImport)
        Dim item As ActionItem = NewPriceUpdateActionItem(record, Date.Today)
        item.PriceUpdateEffectiveTo = Date.Today
        ActionItemService.SaveActionItem(item)
    End Sub

    ''' <summary>
    ''' Keeps a dated record as an import-mapping action item on its effective day; the import replays it then
    ''' through the action item source, which reads the fields back from the Description XML. EffectiveFrom is
    ''' left out so the replayed record is applied at once.
    ''' </summary>
    Private Sub AddActionItem(ByVal record As VendorPricingImport)
        Dim mapping As New Dictionary(Of String, String)
        Dim values As New Dictionary(Of String, String) From {{"VendorCode", record.VendorCode}, {"VendorItemCode", record.VendorItemCode},
            {"ItemCode", record.ItemCode}, {"Zone", record.Zone}, {"PurchaseUOM", record.PurchaseUOM}, {"InventoryUOM", record.InventoryUOM}}
        Call New VendorPricingImportMapProvider().InitialiseActionItemMapping(mapping)
        Dim root As New XElement("Root")
        For Each pair As KeyValuePair(Of String, String) In mapping
            If values.ContainsKey(pair.Key) Then root.Add(New XElement(pair.Value, values(pair.Key)))
        Next
        Dim item As ActionItem = NewPriceUpdateActionItem(record, record.EffectiveFrom)
        item.ActionTypeID = ActionItem.ActionType.ImportMapping
        item.Description = root.ToString(SaveOptions.DisableFormatting)
        ActionItemService.SaveActionItem(item)
    End Sub

    ''' <summary>Sets the imported purchase unit on the record's existing vendor items at each store of the zone.</summary>
    Private Sub UpdateVendorEntityItems(ByVal record As VendorPricingImport)
        For Each vendorEntityItems As VendorEntityItemList In record.VendorEntityItemCollection.Values
            For Each vendorEntityItem As VendorEntityItem In vendorEntityItems
                If Not String.IsNullOrEmpty(record.PurchaseUOM) Then vendorEntityItem.PurchaseUnit = record.PurchaseUOM
                VendorEntityItemService.UpdateVendorEntityItemDetail(vendorEntityItem, False, Nothing)
            Next
        Next
    End Sub

End Class
