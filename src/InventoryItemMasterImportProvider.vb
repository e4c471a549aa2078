' Imports one inventory item master record per call, as an insert or an update. It looks the item
' up by code, copies the import fields onto the item and onto its default store settings, and
' tracks whether any value changed. A new item is inserted in one transaction; an existing one is
' saved only when something changed. For existing items it can then clear on-hand values and push
' chosen settings down to each entity item, as the record's flags direct. Last, it may create a
' missing product cost classification and then add, replace or remove the item's link to one,
' logging each outcome to the process log and as an audit record.
Imports Brinofen.BusinessObjects

Public Class InventoryItemMasterImportProvider
  Inherits ImportProviderBase

  ''' <summary>
  ''' Parent audit entry: every audit record built here uses its AuditID, so it must be set before
  ''' Import is called.
  ''' </summary>
  Private _masterAudit As AuditItem
  ''' <summary>
  ''' Audit list passed to every ImportService.LogEvent call, which collects the per-record
  ''' AuditDataImport entries.
  ''' </summary>
  Private _auditLog As AuditDataImportList
  ''' <summary>
  ''' Text log passed to every ImportService.LogEvent call, alongside the log level and task
  ''' controller.
  ''' </summary>
  Private _processLog As New List(Of String)
  ''' <summary>
  ''' Starts at Basic and is replaced by the constructor argument.
  ''' </summary>
  Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic
  ''' <summary>
  ''' Handed to ImportService.LogEvent on every log call; this class uses it for nothing else.
  ''' </summary>
  Private _taskController As RENVATEC.Utilities.ITaskController

  ''' <summary>
  ''' Read only when a new item is inserted, to pick its default InUse value, so it must be set
  ''' before any record for an unknown item code is imported.
  ''' </summary>
  Public Property ConfigurationService As Interfaces.IConfigurationService

  ''' <summary>
  ''' Reloads and saves the item for the product cost classification steps, which run for every
  ''' record, so it must be set before Import.
  ''' </summary>
  Public Property InventoryItemService As Brinofen.Inventory.Services.Interfaces.IInventoryItemService

  ''' <summary>
  ''' Checks, creates and looks up classifications by name. The lookups run whenever the record has
  ''' a classification description.
  ''' </summary>
  Public Property ProductCostClassificationService As Brinofen.Inventory.Services.Interfaces.IProductCostClassificationService


  ''' <summary>
  ''' Only the log level and task controller are supplied here; MasterAudit, AuditLog and the
  ''' service properties are set separately before Import.
  ''' </summary>
  Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As RENVATEC.Utilities.ITaskController)
    _logLevel = logLevel
    _taskController = taskController
  End Sub

  Public Overrides Property LogLevel As ImportService.ImportLoggingLevel
    Get
      Return _logLevel
    End Get
    Set(ByVal value As ImportService.ImportLoggingLevel)
      _logLevel = value
    End Set
  End Property

  Public Overrides Property ProcessLog As List(Of String)
    Get
      Return _processLog
    End Get
    Set(ByVal value As List(Of String))
      _processLog = value
    End Set
  End Property

  Public Overrides Property AuditLog As AuditDataImportList
    Get
      Return _auditLog
    End Get
    Set(ByVal value As AuditDataImportList)
      _auditLog = value
    End Set
  End Property

  Public Overrides Property MasterAudit As AuditItem
    Get
      Return _masterAudit
    End Get
    Set(ByVal value As AuditItem)
      _masterAudit = value
    End Set
  End Property

  ''' <summary>
  ''' Entry point for one record.
  ''' </summary>
  Public Overrides Sub Import(ByVal importRecord As BusinessObjects.IImportable)
    ' This is an implicit narrowing conversion, so a record of any other type fails here with an
    ' InvalidCastException.
    Dim record As InventoryItemMasterImport = importRecord

    ImportInsertUpdateInventoryItemMaster(record)
  End Sub

  ''' <summary>
  ''' Upserts the item, then its default store settings, then entity items, then the classification
  ''' link. UIChanged gathers every field change so an unchanged existing item is not written back.
  ''' </summary>
  Private Sub ImportInsertUpdateInventoryItemMaster(importRecord As InventoryItemMasterImport)
    With importRecord
      ' True when no item exists for the code; it picks the insert path and several insert-only
      ' defaults below.
      Dim forceInsert As Boolean = False
      Dim UIChanged As Boolean = False
      Dim isItemPurchaseUnitChanged As Boolean = False

      ' When this lookup returns Nothing, a fresh Item is built and later inserted rather than
      ' updated.
      Dim itm As Item = ItemService.GetByItemCode_Reader(.ItemCode, Nothing)

      If itm Is Nothing Then
        forceInsert = True
        itm = New Item()
        ' A new item starts with MinValue in these preparation, yield, department and ingredient
        ' fields, the same marker used below for absent IDs.
        itm.PreparationUnitID = Int16.MinValue
        itm.PreparationGroupID = Long.MinValue
        itm.PreparationThawGroupID = Long.MinValue
        itm.PurchasesItemDeptID = Int32.MinValue
        itm.YieldUnitID = Int16.MinValue
        itm.IngredientTypeID = Int32.MinValue
      End If

      ' Must be computed before the PurchaseUnit assignment below overwrites the old value. It
      ' later clears each entity item's StocktakeUnit1ID.
      isItemPurchaseUnitChanged = If(itm.PurchaseUnit = importRecord.PurchaseUnit, False, True)

      ' UpdateValue writes through ByRef, and VB copies the result back into the property. Or does
      ' not short-circuit, so every assignment still runs after UIChanged becomes True; OrElse
      ' would skip the later fields.
      UIChanged = UIChanged Or UpdateValue(itm.ItemCode, .ItemCode)
      UIChanged = UIChanged Or UpdateValue(itm.Description, .Description)
      UIChanged = UIChanged Or UpdateValue(itm.ItemType, .ItemType)
      UIChanged = UIChanged Or UpdateValue(itm.InventoryUpdateMethod, .BomType)
      UIChanged = UIChanged Or UpdateValue(itm.GroupID, .GroupID)
      ' Absent optional IDs become MinValue of the target's type, such as Long.MinValue here and
      ' Int32.MinValue for the order class. The existing value is therefore overwritten with that
      ' marker, not left as it was.
      UIChanged = UIChanged Or UpdateValue(itm.SubGroupID, If(.SubGroupID.HasValue, .SubGroupID.Value, Long.MinValue))
      UIChanged = UIChanged Or UpdateValue(itm.ItemClassID, If(.ItemClassID.HasValue, .ItemClassID.Value, Long.MinValue))
      UIChanged = UIChanged Or UpdateValue(itm.ClassCode, .AccountClass)
      UIChanged = UIChanged Or UpdateValue(itm.OrderClassID, If(.OrderClassID.HasValue, .OrderClassID.Value, Int32.MinValue))
      UIChanged = UIChanged Or UpdateValue(itm.OrderCategoryID, If(.OrderCategoryID.HasValue, .OrderCategoryID.Value, Int32.MinValue))
      UIChanged = UIChanged Or UpdateValue(itm.ItemSalesCategoryID, If(.SalesCategoryID.HasValue, .SalesCategoryID.Value, Long.MinValue))
      UIChanged = UIChanged Or UpdateValue(itm.ItemRoyaltyGroupID, If(.RoyaltyGroupID.HasValue, .RoyaltyGroupID.Value, Long.MinValue))
      UIChanged = UIChanged Or UpdateValue(itm.StocktakeGroupID, If(.StockTakeGroupID.HasValue, .StockTakeGroupID.Value, Long.MinValue))
      UIChanged = UIChanged Or UpdateValue(itm.Barcode, .BarCode)
      ' Y/N style text is turned into 0 or 1 by GetStatusValue before comparing. An unrecognised
      ' or blank value counts as 0 and clears the flag.
      UIChanged = UIChanged Or UpdateValue(itm.MultiOrder, GetStatusValue(.MultiOrderItem))
      UIChanged = UIChanged Or UpdateValue(itm.EasyOrderFlag, GetStatusValue(.EasyOrderItem))
      UIChanged = UIChanged Or UpdateValue(itm.InventoryUnit, .InventoryUnit)
      UIChanged = UIChanged Or UpdateValue(itm.PurchaseUnit, .PurchaseUnit)
      UIChanged = UIChanged Or UpdateValue(itm.StocktakeUnit1, .StockTakeOuter)
      UIChanged = UIChanged Or UpdateValue(itm.StocktakeUnit2, .StockTakeInner)
      UIChanged = UIChanged Or UpdateValue(itm.StocktakeUnit4, .StockTakeUnit4)
      UIChanged = UIChanged Or UpdateValue(itm.TaxableFlag, GetStatusValue(.Taxable))
      UIChanged = UIChanged Or UpdateValue(itm.PerformStockTake, GetStatusValue(.PerformStockCount))
      UIChanged = UIChanged Or UpdateValue(itm.OuterBarcode, .OuterBarcode)
      UIChanged = UIChanged Or UpdateValue(itm.LowVariance, .LowVariance)
      UIChanged = UIChanged Or UpdateValue(itm.HighVariance, .HighVariance)
      UIChanged = UIChanged Or UpdateValue(itm.UPTDepletionItem, GetStatusValue(.AutoDepleteByUPT))
      ' Each of the five count frequency columns sets or clears its own CountType on the same
      ' itm.CountType value, one after the other. The result is then copied into the store
      ' settings and entity items.
      UIChanged = UIChanged Or UpdateCountType(itm.CountType, CountType.Spot, .CountFrequencySpot)
      UIChanged = UIChanged Or UpdateCountType(itm.CountType, CountType.Daily, .CountFrequencyDaily)
      UIChanged = UIChanged Or UpdateCountType(itm.CountType, CountType.Weekly, .CountFrequencyWeekly)
      UIChanged = UIChanged Or UpdateCountType(itm.CountType, CountType.Periodic, .CountFrequencyPeriod)
      UIChanged = UIChanged Or UpdateCountType(itm.CountType, CountType.Monthly, .CountFrequencyMonthly)
      UIChanged = UIChanged Or UpdateValue(itm.PerformForecast, GetStatusValue(.PerformForecast))
      UIChanged = UIChanged Or UpdateValue(itm.Brand_Make, .BrandMake)
      UIChanged = UIChanged Or UpdateValue(itm.Flavour_Model, .Flavour)
      UIChanged = UIChanged Or UpdateValue(itm.ItemSize, .Size)
      UIChanged = UIChanged Or UpdateValue(itm.BOMQty, .BOMQty)

      ' Expiry is only updated when both parts are supplied, and it is stored in hours. For
      ' example, 2 days and 5 hours gives (2 * 24) + 5 = 53.
      If .ExpiryTimeDays <> Int32.MinValue AndAlso .ExpiryTimeHours <> Int32.MinValue Then
        UIChanged = UIChanged Or UpdateValue(itm.ExpiryTime, (.ExpiryTimeDays * 24) + .ExpiryTimeHours)
      End If

      UIChanged = UIChanged Or UpdateValue(itm.BrandID, If(.BrandID.HasValue, .BrandID.Value, Int32.MinValue))

      Dim defaultStoreItemSettings As DefaultStoreItemSettings = Nothing

      ' Only an item that already has a positive ItemID can have stored default settings. A new
      ' item skips the lookup.
      If itm.ItemID > 0 Then defaultStoreItemSettings = ItemService.GetItemDefaultStoreItemSettings(itm.ItemID)

      ' Fresh settings are built for a new item, or when none are stored. Their ItemID is
      ' reassigned after insert, because a new item has no real ID yet at this point.
      If forceInsert OrElse defaultStoreItemSettings Is Nothing Then
        defaultStoreItemSettings = New DefaultStoreItemSettings()
        defaultStoreItemSettings.ItemID = itm.ItemID

        ' On fresh settings, a blank IsSuggestedItem means False. Only an exact "Y" gives True;
        ' "y" or "Yes" give False.
        If String.IsNullOrEmpty(.IsSuggestedItem) Then
          defaultStoreItemSettings.IsSuggestedItem = False

        Else
          defaultStoreItemSettings.IsSuggestedItem = IIf(.IsSuggestedItem = "Y", True, False)

        End If

      ElseIf String.IsNullOrEmpty(.IsSuggestedItem) Then
        ' With stored settings and a blank import value, the record is back-filled from the stored
        ' Boolean ("True" or "False"). Nothing changes, and UIChanged is not set.
        .IsSuggestedItem = defaultStoreItemSettings.IsSuggestedItem.ToString

      Else
        ' Stored settings with a supplied value: "Y" means True and anything else False. UIChanged
        ' is set only when this differs from the stored flag.
        Dim isSuggestedItem As Boolean = IIf(.IsSuggestedItem = "Y", True, False)

        If Not defaultStoreItemSettings.IsSuggestedItem = isSuggestedItem Then
          defaultStoreItemSettings.IsSuggestedItem = isSuggestedItem
          UIChanged = True
        End If
      End If

      ' A new item takes InUse from the SetNewItemActiveByDefault configuration and ignores the
      ' record's Status. An existing item takes it from Status, so "A", "ACTIVE", "Y" and the like
      ' give True.
      UIChanged = UIChanged Or UpdateValue(
                          defaultStoreItemSettings.InUse,
                          If(forceInsert, Me.ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.SetNewItemActiveByDefault, 0), CBool(GetStatusValue(.Status))))

      UIChanged = UIChanged Or UpdateValue(defaultStoreItemSettings.EasyOrderFlag, GetStatusValue(.EasyOrderItem))
      ' Copies the item's CountType, which was just rebuilt from the frequency columns, so the two
      ' stay equal.
      UIChanged = UIChanged Or UpdateValue(defaultStoreItemSettings.CountType, itm.CountType)

      ' Both MinValue and 0 mean "no cost supplied", so an import can never set the unit cost to
      ' zero.
      If (.DefaultCost <> Decimal.MinValue) AndAlso (.DefaultCost <> 0) Then
        UIChanged = UIChanged Or UpdateValue(defaultStoreItemSettings.InventoryUnitCost, .DefaultCost)
      End If

      ' Repeats the item-level order category so the store defaults match it, with the same
      ' Int32.MinValue marker when absent.
      UIChanged = UIChanged Or UpdateValue(defaultStoreItemSettings.OrderCategoryID, If(.OrderCategoryID.HasValue, .OrderCategoryID.Value, Int32.MinValue))
      UIChanged = UIChanged Or UpdateValue(defaultStoreItemSettings.PerformStockCount, GetStatusValue(.PerformStockCount))
      UIChanged = UIChanged Or UpdateValue(defaultStoreItemSettings.PurchaseUnit, .PurchaseUnit)
      ' An absent reporting unit becomes Int16.MinValue. The entity loop below treats that marker
      ' as "missing" when asked to fill it.
      UIChanged = UIChanged Or UpdateValue(defaultStoreItemSettings.ReportingUnitID, If(.ReportingUnitID.HasValue, .ReportingUnitID.Value, Int16.MinValue))
      UIChanged = UIChanged Or UpdateValue(defaultStoreItemSettings.StocktakeUnit1, .StockTakeOuter)
      UIChanged = UIChanged Or UpdateValue(defaultStoreItemSettings.StocktakeUnit2, .StockTakeInner)
      UIChanged = UIChanged Or UpdateValue(defaultStoreItemSettings.StocktakeUnit4, .StockTakeUnit4)
      UIChanged = UIChanged Or UpdateValue(defaultStoreItemSettings.TaxableFlag, GetStatusValue(.Taxable))
      UIChanged = UIChanged Or UpdateValue(defaultStoreItemSettings.Transferable, GetStatusValue(.Transferable))
      UIChanged = UIChanged Or UpdateValue(defaultStoreItemSettings.Waste, GetStatusValue(.Waste))
      UIChanged = UIChanged Or UpdateValue(defaultStoreItemSettings.DisableCountStkInvUnit, GetStatusValue(.DisableInventoryUnitCount))
      UIChanged = UIChanged Or UpdateValue(defaultStoreItemSettings.DisableCountStkUnit2, GetStatusValue(.DisableInnerUnitCount))
      UIChanged = UIChanged Or UpdateValue(defaultStoreItemSettings.DisableCountStkUnit1, GetStatusValue(.DisableOuterUnitCount))
      UIChanged = UIChanged Or UpdateValue(defaultStoreItemSettings.DisableCountStkUnit4, GetStatusValue(.DisableUnit4Count))

      ' For existing items, a blank column leaves these three flags as stored. A new item always
      ' gets them, and a blank value becomes 0.
      If forceInsert OrElse Not String.IsNullOrEmpty(.Sampling) Then
        UIChanged = UIChanged Or UpdateValue(defaultStoreItemSettings.CanSample, GetStatusValue(.Sampling))
      End If

      If forceInsert OrElse Not String.IsNullOrEmpty(.UPTAutoCalc) Then
        UIChanged = UIChanged Or UpdateValue(defaultStoreItemSettings.UPTAutoCalc, GetStatusValue(.UPTAutoCalc))
      End If

      If forceInsert OrElse Not String.IsNullOrEmpty(.SafetyStockAutoCalc) Then
        UIChanged = UIChanged Or UpdateValue(defaultStoreItemSettings.SafetyStockAutoCalc, GetStatusValue(.SafetyStockAutoCalc))
      End If

      'perform the item update.
      If forceInsert Then
        Dim transaction As SqlClient.SqlTransaction
        ' Item, entity items, item quantities, entity locations and store defaults are written in
        ' one RepeatableRead transaction, so a failure part way leaves none of them.
        transaction = Data.DataUtility.BeginTransaction(, IsolationLevel.RepeatableRead)
        Try
          ' Insert comes first because every later call needs the ItemID that it produces.
          ItemService.Insert(itm, transaction)
          ' The spot count frequency flag is passed as the starting value for each entity's item.
          EntityItemService.ImportEntityItemForAllEntity(itm.ItemID, GetStatusValue(.CountFrequencySpot), transaction)
          'We need to insert ItemQty for new item
          ItemQtyService.InsertForAllEntity(itm.ItemID, transaction)
          'We need to insert EntityLocationItem for new item
          EntityLocationItemService.InsertByItemForAllEntity(itm.ItemID, transaction)
          ' Replaces the pre-insert ItemID that was copied when these settings were created.
          defaultStoreItemSettings.ItemID = itm.ItemID
          ' The flag is True on the insert path and False on the update path, and is passed to
          ' UpdateDefaultStoreItemSettings with the settings.
          defaultStoreItemSettings.UpdateEntityItem = True
          'Update defaultStoreItemSettings - Store level item properties
          ItemService.UpdateDefaultStoreItemSettings(defaultStoreItemSettings, transaction)

          ' Committed before logging, so a logging failure still lands in the catch after the data
          ' is saved, and the rollback then runs on a committed transaction.
          Data.DataUtility.CommitTransaction(transaction)
          ImportService.LogEvent(String.Format("Import Record #{0}: Inventory Item Inserted: (ItemID:{1}, ItemCode:{2}, Description:{3})", .RecordNumber, itm.ItemID, itm.ItemCode, itm.Description), "InventoryItemMasterImport", ImportService.ImportEvent.Info, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, .RecordNumber, AuditField.InventoryItem, AuditChangeResult.Success, AuditChangeAction.Inserted, String.Format("Import Record #{0}: Inventory Item Inserted: (ItemID:{1}, ItemCode:{2}, Description:{3})", .RecordNumber, itm.ItemID, itm.ItemCode, itm.Description)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")

        Catch ex As Exception
          ' Rolls back every insert made above for this item.
          Data.DataUtility.RollbackTransaction(transaction)

          ' The exception block's "Service Policy" decides whether to rethrow. When it returns
          ' False, the exception is swallowed, and neither a log entry nor an audit record is
          ' written for this failure.
          If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
            ImportService.LogEvent(String.Format("Import Record #{0}: Fail to insert inventory: (ItemID:{1}, ItemCode:{2}, Description:{3}). Error: {4}.", .RecordNumber, itm.ItemID, itm.ItemCode, itm.Description, ex.Message), "InventoryItemMasterImport", ImportService.ImportEvent.Error, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, .RecordNumber, AuditField.InventoryItem, AuditChangeResult.Fail, AuditChangeAction.Inserted, String.Format("Import Record #{0}: Fail to insert inventory: (ItemID:{1}, ItemCode:{2}, Description:{3}). Error: {4}.", .RecordNumber, itm.ItemID, itm.ItemCode, itm.Description, ex.Message)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
            Throw
          End If
        End Try
      Else
        ' An existing item is saved only when some item or store-level value differed, and the
        ' entity item and classification steps below run either way.
        If (UIChanged) Then
          ' Unlike the insert path, this flag is False here.
          defaultStoreItemSettings.UpdateEntityItem = False
          Dim transaction As SqlClient.SqlTransaction
          ' Item and store defaults are saved together in one RepeatableRead transaction.
          transaction = Data.DataUtility.BeginTransaction(, IsolationLevel.RepeatableRead)

          Try
            ItemService.Update(itm, transaction)
            ItemService.UpdateDefaultStoreItemSettings(defaultStoreItemSettings, transaction)
            Data.DataUtility.CommitTransaction(transaction)
            ImportService.LogEvent(String.Format("Import Record #{0}: Inventory Item Updated: (ItemID:{1}, ItemCode:{2}, Description:{3})", .RecordNumber, itm.ItemID, itm.ItemCode, itm.Description), "InventoryItemMasterImport", ImportService.ImportEvent.Info, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, .RecordNumber, AuditField.InventoryItem, AuditChangeResult.Success, AuditChangeAction.Updated, String.Format("Import Record #{0}: Inventory Item Updated: (ItemID:{1}, ItemCode:{2}, Description:{3})", .RecordNumber, itm.ItemID, itm.ItemCode, itm.Description)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")

          Catch ex As Exception
            ' Undoes both saves. As on the insert path, the policy decides whether the failure is
            ' logged and rethrown.
            Data.DataUtility.RollbackTransaction(transaction)

            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
              ImportService.LogEvent(String.Format("Import Record #{0}: Failed to Update Inventory Item: (ItemID:{1}, ItemCode:{2}, Description:{3}). Error: {4}.", .RecordNumber, itm.ItemID, itm.ItemCode, itm.Description, ex.Message), "InventoryItemMasterImport", ImportService.ImportEvent.Info, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, .RecordNumber, AuditField.InventoryItem, AuditChangeResult.Fail, AuditChangeAction.Updated, String.Format("Import Record #{0}: Failed to Update Inventory Item: (ItemID:{1}, ItemCode:{2}, Description:{3}). Error: {4}.", .RecordNumber, itm.ItemID, itm.ItemCode, itm.Description, ex.Message)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
              Throw
            End If
          End Try
        Else
          ' Records a NoChanges audit result. Processing continues with the entity items and
          ' classification.
          ImportService.LogEvent(String.Format("Import Record #{0}: No Update. Inventory Item is the same: (ItemID:{1}, ItemCode:{2}, Description:{3})", .RecordNumber, itm.ItemID, itm.ItemCode, itm.Description), "InventoryItemMasterImport", ImportService.ImportEvent.Info, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, .RecordNumber, AuditField.InventoryItem, AuditChangeResult.NoChanges, AuditChangeAction.Updated, String.Format("Import Record #{0}: No Update. Inventory Item is the same: (ItemID:{1}, ItemCode:{2}, Description:{3})", .RecordNumber, itm.ItemID, itm.ItemCode, itm.Description)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
        End If

        ' Loaded after the item save, and read by both the on-hand clearing and the settings
        ' push-down below.
        Dim entityItemList As List(Of EntityItem) = EntityItemService.ListEntityItemsByItemID(itm.ItemID)

        'clear stock take variance information for all the active stores
        If GetStatusValue(.Status) = 0 AndAlso Not ItemService.CheckIfItemLinkedToSalesItem(itm.ItemID) Then
          For Each entityItem As EntityItem In entityItemList
            ' Uses each entity item's InUse as loaded, before the push-down below may change it.
            If entityItem.InUse Then
              InventoryProcessing.ClearOnHandValuesForAStore(entityItem.EntityID, System.DateTime.Today, Long.MinValue, "Inventory Import", "Inventory Item is inactive", entityItem.ItemID)
            End If
          Next
        End If

        'Update Entity Item Data
        If .UpdateEntityItemStatus OrElse
            .UpdateEntityItemPerformStockTake OrElse
            .UpdateEntityItemPerformStockTakeExcludeCountType OrElse
            .UpdateMissingReportingUnitToInventoryUnit OrElse
            .UpdateEntityItemDisableInventoryUnitCount OrElse
            .UpdateEntityItemDisableOuterUnitCount OrElse
            .UpdateEntityItemDisableUnit4Count OrElse
            .UpdateEntityItemDisableInnerUnitCount OrElse
            .UpdateEntityItemStocktakeUnit4ID OrElse
            .UpdateEntityItemWaste Then
          ' Each entity item is compared field by field and saved only if something changed. Each
          ' save runs on its own, outside the item transaction.
          For Each entityItem As EntityItem In entityItemList
            Dim entityItemChanged As Boolean = False

            If .UpdateEntityItemStatus Then
              ' Copies the store default InUse, which was set from Status (or from configuration
              ' on insert) above.
              entityItemChanged = entityItemChanged Or UpdateValue(entityItem.InUse, defaultStoreItemSettings.InUse)
            End If

            If .UpdateEntityItemPerformStockTake OrElse .UpdateEntityItemPerformStockTakeExcludeCountType Then
              ' Both stock take flags push PerformStockCount, mapping the numeric store value to a
              ' Boolean where non-zero means True.
              entityItemChanged = entityItemChanged Or UpdateValue(entityItem.PerformStockCount, defaultStoreItemSettings.PerformStockCount <> 0)
            End If

            If .UpdateEntityItemPerformStockTake Then
              ' Only the full flag, not the ExcludeCountType one, also copies the count type into
              ' both the default and specific fields.
              entityItemChanged = entityItemChanged Or UpdateValue(entityItem.CountTypeDefault, itm.CountType)
              entityItemChanged = entityItemChanged Or UpdateValue(entityItem.CountTypeSpecific, itm.CountType)
            End If

            ' Fills only entity items whose reporting unit holds the Int16.MinValue marker, using
            ' the unit of measure ID found by the item's inventory unit name.
            If .UpdateMissingReportingUnitToInventoryUnit AndAlso (entityItem.ReportingUnitID = Int16.MinValue) Then
              ' update Reporting Unit fields with Inventory unit field
              Dim reportingUnitID As Int16 = If(entityItem.ReportingUnitID, Int16.MinValue)
              entityItemChanged = entityItemChanged Or UpdateValue(reportingUnitID, UnitOfMeasureService.GetByUomName(itm.InventoryUnit, Nothing).UnitOfMeasureID)
              entityItem.ReportingUnitID = reportingUnitID
            End If

            If .UpdateEntityItemDisableInventoryUnitCount Then
              ' A null store-level disable flag counts as False, and the entity flag is cleared.
              entityItemChanged = entityItemChanged Or UpdateValue(entityItem.DisableCountStkInvUnit, If(defaultStoreItemSettings.DisableCountStkInvUnit, False))
            End If

            If .UpdateEntityItemDisableInnerUnitCount Then
              entityItemChanged = entityItemChanged Or UpdateValue(entityItem.DisableCountStkUnit2, If(defaultStoreItemSettings.DisableCountStkUnit2, False))
            End If

            If .UpdateEntityItemDisableOuterUnitCount Then
              entityItemChanged = entityItemChanged Or UpdateValue(entityItem.DisableCountStkUnit1, If(defaultStoreItemSettings.DisableCountStkUnit1, False))
            End If

            If .UpdateEntityItemDisableUnit4Count Then
              entityItemChanged = entityItemChanged Or UpdateValue(entityItem.DisableCountStkUnit4, If(defaultStoreItemSettings.DisableCountStkUnit4, False))
            End If

            If .UpdateEntityItemWaste Then
              ' Copies the store-level Waste flag, set above from the record's Waste column.
              entityItemChanged = entityItemChanged Or UpdateValue(entityItem.Waste, defaultStoreItemSettings.Waste)
            End If

            ' A blank Unit4 name skips the lookup. Otherwise the name is turned into a unit of
            ' measure ID and compared with the stored one.
            If .UpdateEntityItemStocktakeUnit4ID AndAlso Not String.IsNullOrEmpty(itm.StocktakeUnit4) Then
              Dim stocktakeUnit4ID As Int16 = UnitOfMeasureService.GetByUomName(itm.StocktakeUnit4, Nothing).UnitOfMeasureID
              entityItemChanged = entityItemChanged Or UpdateValue(entityItem.StocktakeUnit4ID, stocktakeUnit4ID)
            End If

            ' When the purchase unit changed, the first stock take unit is cleared and the entity
            ' item is saved. This happens only inside this loop, so at least one of the update
            ' flags above must be set for it to run.
            If isItemPurchaseUnitChanged Then
              entityItem.StocktakeUnit1ID = Nothing
              entityItemChanged = True
            End If

            If entityItemChanged Then EntityItemService.Update(entityItem, Nothing)

          Next

        End If
      End If

      ' Creates a classification only when asked to, when a description is given, and when no
      ' classification with that name exists. Name and Description both take the imported text.
      If importRecord.InsertMissingProductCostClassifications AndAlso
        Not String.IsNullOrEmpty(importRecord.ProductCostClassificationDescription) AndAlso
        Not ProductCostClassificationService.NameExists(importRecord.ProductCostClassificationDescription) Then
        ' A failure here is logged as an error and rethrown, so the item's link steps below do not run.
        Try
          Dim newProductCostClassification As New Brinofen.Inventory.BusinessObjects.ProductCostClassification With {
            .Name = importRecord.ProductCostClassificationDescription,
            .Description = importRecord.ProductCostClassificationDescription
          }

          ProductCostClassificationService.Save(newProductCostClassification)

        Catch ex As Exception
          ImportService.LogEvent(String.Format("Import Record #{0}: Error occured inserting the ProductCostClassification: (ItemID:{1}, ItemCode:{2}, Description:{3}, ProductCostClassification:{4}). Error: {5}.",
                                               importRecord.RecordNumber,
                                               itm.ItemID,
                                               itm.ItemCode,
                                               itm.Description,
                                               importRecord.ProductCostClassificationDescription,
                                               ex.Message),
                                 "InventoryItemMasterImport",
                                 ImportService.ImportEvent.Error,
                                 _processLog,
                                 _logLevel,
                                 _taskController,
                                 New AuditDataImport(0, _masterAudit.AuditID, importRecord.RecordNumber, AuditField.InventoryItem, AuditChangeResult.Fail, AuditChangeAction.Inserted, String.Format("Import Record #{0}: Error occured inserting the ProductCostClassification: (ItemID:{1}, ItemCode:{2}, Description:{3}, ProductCostClassification:{4}). Error: {5}.", importRecord.RecordNumber, itm.ItemID, itm.ItemCode, itm.Description, importRecord.ProductCostClassificationDescription, ex.Message)),
                                 _auditLog,
                                 ImportService.ImportLoggingLevel.Basic,
                                 "")
          Throw
        End Try
      End If

      ' Reloaded through InventoryItemService after the steps above, so it runs for inserted,
      ' updated and unchanged items alike, using the item's current ID.
      Dim inventoryItemForUpdate = Me.InventoryItemService.GetById(itm.ItemID)

      ' An existing link is replaced or removed, and a missing one is added or left alone. In each
      ' branch a failure is logged as an error but not rethrown, so the record still ends
      ' normally.
      If inventoryItemForUpdate.InventoryItemProductCostClassification IsNot Nothing Then

        ' A non-empty description points the existing link at the classification with that name.
        If Not String.IsNullOrEmpty(importRecord.ProductCostClassificationDescription) Then
          'Update
          Try
            ' The classification is found by exact name. That name may have been created a few
            ' steps earlier when InsertMissingProductCostClassifications is set.
            inventoryItemForUpdate.InventoryItemProductCostClassification.ProductCostClassification = Me.ProductCostClassificationService.GetByName(importRecord.ProductCostClassificationDescription)
            Me.InventoryItemService.Save(inventoryItemForUpdate)

            ImportService.LogEvent(String.Format("Import Record #{0}: Item ProductCostClassification Updated: (ItemID:{1}, ItemCode:{2}, Description:{3}, ProductCostClassification:{4})",
                                                 importRecord.RecordNumber,
                                                 itm.ItemID,
                                                 itm.ItemCode,
                                                 itm.Description,
                                                 importRecord.ProductCostClassificationDescription),
                                  "ItemMasterImport",
                                  ImportService.ImportEvent.Info,
                                  _processLog,
                                  _logLevel,
                                  _taskController,
                                  New AuditDataImport(0, _masterAudit.AuditID, importRecord.RecordNumber, AuditField.InventoryItem, AuditChangeResult.Success, AuditChangeAction.Updated, String.Format("Import Record #{0}: Sales Item ProductCostClassification Updated: (SalesItemID:{1}, ItemCode:{2}, Description:{3}, ProductCostClassification:{4})", importRecord.RecordNumber, itm.ItemID, itm.ItemCode, itm.Description, importRecord.ProductCostClassificationDescription)),
                                  _auditLog,
                                  ImportService.ImportLoggingLevel.Basic,
                                  "")
          Catch ex As Exception
            ImportService.LogEvent(String.Format("Import Record #{0}: Error occured updating the ProductCostClassification: (ItemID:{1}, ItemCode:{2}, Description:{3}, ProductCostClassification: Null) ",
                                                 importRecord.RecordNumber,
                                                 itm.ItemID,
                                                 itm.ItemCode,
                                                 itm.Description,
                                                 importRecord.ProductCostClassificationDescription),
                                  "InventoryItemMasterImport",
                                  ImportService.ImportEvent.Error,
                                  _processLog,
                                  _logLevel,
                                  _taskController,
                                  New AuditDataImport(0, _masterAudit.AuditID, importRecord.RecordNumber, AuditField.InventoryItem, AuditChangeResult.Fail, AuditChangeAction.Updated, String.Format("Import Record #{0}: Error occured updating the ProductCostClassification: (ItemID:{1}, ItemCode:{2}, Description:{3}, ProductCostClassification: Null) ", importRecord.RecordNumber, itm.ItemID, itm.ItemCode, itm.Description, importRecord.ProductCostClassificationDescription)),
                                  _auditLog,
                                  ImportService.ImportLoggingLevel.Basic,
                                  "")
          End Try  'Delete
        Else
          Try
            ' The link is taken out of the classification's collection and then cleared on the
            ' item, so both sides agree before the item is saved.
            inventoryItemForUpdate.InventoryItemProductCostClassification.ProductCostClassification.InventoryItemProductCostClassifications.Remove(inventoryItemForUpdate.InventoryItemProductCostClassification)
            inventoryItemForUpdate.InventoryItemProductCostClassification = Nothing
            Me.InventoryItemService.Save(inventoryItemForUpdate)

            ImportService.LogEvent(String.Format("Import Record #{0}: Item ProductCostClassification Deleted: (ItemID:{1}, ItemCode:{2}, Description:{3}, ProductCostClassification: Null)",
                                    importRecord.RecordNumber,
                                    itm.ItemID,
                                    itm.ItemCode,
                                    itm.Description),
                          "InventoryItemMasterImport",
                          ImportService.ImportEvent.Info,
                          _processLog,
                          _logLevel,
                          _taskController,
                          New AuditDataImport(0, _masterAudit.AuditID, importRecord.RecordNumber, AuditField.InventoryItem, AuditChangeResult.Success, AuditChangeAction.Deleted, String.Format("Import Record #{0}: Sales Item ProductCostClassification Deleted: (ItemID:{1}, ItemCode:{2}, Description:{3}, ProductCostClassification: Null)", importRecord.RecordNumber, itm.ItemID, itm.ItemCode, itm.Description)),
                          _auditLog,
                          ImportService.ImportLoggingLevel.Basic,
                          "")
          Catch ex As Exception
            ImportService.LogEvent(String.Format("Import Record #{0}: Error occured deleting the ProductCostClassification: (ItemID:{1}, ItemCode:{2}, Description:{3}, ProductCostClassification: Null) ",
                                                 importRecord.RecordNumber,
                                                 itm.ItemID,
                                                 itm.ItemCode,
                                                 itm.Description),
                                  "InventoryItemMasterImport",
                                  ImportService.ImportEvent.Error,
                                  _processLog,
                                  _logLevel,
                                  _taskController,
                                  New AuditDataImport(0, _masterAudit.AuditID, importRecord.RecordNumber, AuditField.InventoryItem, AuditChangeResult.Fail, AuditChangeAction.Deleted, String.Format("Import Record #{0}: Error occured deleting the ProductCostClassification: (ItemID:{1}, ItemCode:{2}, Description:{3}, ProductCostClassification: Null) ", importRecord.RecordNumber, itm.ItemID, itm.ItemCode, itm.Description)),
                                  _auditLog,
                                  ImportService.ImportLoggingLevel.Basic,
                                  "")
          End Try
        End If
      Else
        ' With no existing link and a blank description, nothing is written and nothing is logged.
        If Not String.IsNullOrEmpty(importRecord.ProductCostClassificationDescription) Then
          'Insert
          Try
            ' The new link is wired to both the item and the named classification before being
            ' attached and saved through the item.
            Dim newInventoryItemProductCostClassificationDescription As New Brinofen.Inventory.BusinessObjects.InventoryItemProductCostClassification

            newInventoryItemProductCostClassificationDescription.InventoryItem = inventoryItemForUpdate
            newInventoryItemProductCostClassificationDescription.ProductCostClassification = Me.ProductCostClassificationService.GetByName(importRecord.ProductCostClassificationDescription)
            inventoryItemForUpdate.InventoryItemProductCostClassification = newInventoryItemProductCostClassificationDescription

            Me.InventoryItemService.Save(inventoryItemForUpdate)

            ImportService.LogEvent(String.Format("Import Record #{0}: Item ProductCostClassification Added: (ItemID:{1}, ItemCode:{2}, Description:{3}, ProductCostClassification:{4})",
                                                 importRecord.RecordNumber,
                                                 itm.ItemID,
                                                 itm.ItemCode,
                                                 itm.Description,
                                                 importRecord.ProductCostClassificationDescription),
                                  "InventoryItemMasterImport",
                                  ImportService.ImportEvent.Info,
                                  _processLog,
                                  _logLevel,
                                  _taskController,
                                  New AuditDataImport(0, _masterAudit.AuditID, importRecord.RecordNumber, AuditField.InventoryItem, AuditChangeResult.Success, AuditChangeAction.Inserted, String.Format("Import Record #{0}: Item ProductCostClassification Added: (ItemID:{1}, ItemCode:{2}, Description:{3}, ProductCostClassification:{4})", importRecord.RecordNumber, itm.ItemID, itm.ItemCode, itm.Description, importRecord.ProductCostClassificationDescription)),
                                  _auditLog,
                                  ImportService.ImportLoggingLevel.Basic,
                                  "")
          Catch ex As Exception
            ' The process log records the stack trace, while the audit text built below has only
            ' the identifying fields.
            ImportService.LogEvent(String.Format("Import Record #{0}: Error occured adding the ProductCostClassification: (ItemID:{1}, ItemCode:{2}, Description:{3}, ProductCostClassification:{4} The stacktrace was: {5}) ",
                                                 importRecord.RecordNumber,
                                                 itm.ItemID,
                                                 itm.ItemCode,
                                                 itm.Description,
                                                 importRecord.ProductCostClassificationDescription,
                                                 ex.StackTrace),
                                  "InventoryItemMasterImport",
                                  ImportService.ImportEvent.Error,
                                  _processLog,
                                  _logLevel,
                                  _taskController,
                                  New AuditDataImport(0, _masterAudit.AuditID, importRecord.RecordNumber, AuditField.InventoryItem, AuditChangeResult.Fail, AuditChangeAction.Inserted, String.Format("Import Record #{0}: Error occured adding the ProductCostClassification: (ItemID:{1}, ItemCode:{2}, Description:{3}, ProductCostClassification:{4}) ", importRecord.RecordNumber, itm.ItemID, itm.ItemCode, itm.Description, importRecord.ProductCostClassificationDescription)),
                                  _auditLog,
                                  ImportService.ImportLoggingLevel.Basic,
                                  "")
          End Try
        End If
      End If

    End With
  End Sub

  ''' <summary>
  ''' Turns a flag text into 1 or 0. "Y", "A", "ACTIVE", "TRUE" and "T" match in any case, and "1"
  ''' matches exactly. For example "yes" gives 0, "t" gives 1, and blank or null gives 0.
  ''' </summary>
  Private Function GetStatusValue(status As String) As Byte
    If UCase(status) = "Y" Or status = "1" Or
        UCase(status) = "A" Or
        UCase(status) = "ACTIVE" Or
        UCase(status) = "TRUE" Or
        UCase(status) = "T" Then
      GetStatusValue = 1
    Else
      GetStatusValue = 0
    End If
  End Function

  ''' <summary>
  ''' Passes the flag to EntityItemImportProvider.SetCountType and reports a change by comparing the
  ''' count before and after. The ByRef value carries the result back to the caller.
  ''' </summary>
  Private Function UpdateCountType(ByRef count As Long, ByVal type As Brinofen.BusinessObjects.CountType, ByVal value As String) As Boolean
    Dim oldValue As Long = count
    EntityItemImportProvider.SetCountType(count, type, GetStatusValue(value) = 1)

    Return oldValue <> count
  End Function

  ''' <summary>
  ''' Each UpdateValue overload assigns the new value only when it differs, and returns True in that
  ''' case so callers can Or the results into a change flag.
  ''' </summary>
  Private Function UpdateValue(ByRef oldValue As String, ByVal newValue As String) As Boolean
    If oldValue = newValue Then
      Return False
    Else
      oldValue = newValue
      Return True
    End If
  End Function

  Private Function UpdateValue(ByRef oldValue As Long, ByVal newValue As Long) As Boolean
    If oldValue = newValue Then
      Return False
    Else
      oldValue = newValue
      Return True
    End If
  End Function

  Private Function UpdateValue(ByRef oldValue As Integer, ByVal newValue As Integer) As Boolean
    If oldValue = newValue Then
      Return False
    Else
      oldValue = newValue
      Return True
    End If
  End Function

  Private Function UpdateValue(ByRef oldValue As Boolean, ByVal newValue As Boolean) As Boolean
    If oldValue = newValue Then
      Return False
    Else
      oldValue = newValue
      Return True
    End If
  End Function

  ''' <summary>
  ''' Comparing nullables with = gives Nothing when either side is null, so the Else branch runs. A
  ''' null on either side is therefore always assigned and reported as a change, even when both are
  ''' null.
  ''' </summary>
  Private Function UpdateValue(ByRef oldValue As System.Nullable(Of Boolean), ByVal newValue As Boolean?) As Boolean
    If oldValue = newValue Then
      Return False
    Else
      oldValue = newValue
      Return True
    End If
  End Function

  ' Status flags that GetStatusValue and the settings give as 0 or 1, kept as Boolean? or Boolean.
  Private Function UpdateValue(ByRef oldValue As Boolean?, ByVal newValue As Byte) As Boolean
    ' For example, a GetStatusValue result of 1 becomes True and 0 becomes False, and then the
    ' nullable overload above decides the change.
    Return UpdateValue(oldValue, CType(newValue <> 0, Boolean?))
  End Function

  Private Function UpdateValue(ByRef oldValue As Boolean, ByVal newValue As Byte) As Boolean
    Return UpdateValue(oldValue, newValue <> 0)
  End Function

  Private Function UpdateValue(ByRef oldValue As Byte, ByVal newValue As Byte) As Boolean
    If oldValue = newValue Then
      Return False
    Else
      oldValue = newValue
      Return True
    End If
  End Function

  Private Function UpdateValue(ByRef oldValue As Int16, ByVal newValue As Int16) As Boolean
    If oldValue = newValue Then
      Return False
    Else
      oldValue = newValue
      Return True
    End If
  End Function

  Private Function UpdateValue(ByRef oldValue As Decimal, ByVal newValue As Decimal) As Boolean
    If oldValue = newValue Then
      Return False
    Else
      oldValue = newValue
      Return True
    End If
  End Function

  ''' <summary>
  ''' Exact equality: any difference in the Double, however small, counts as a change.
  ''' </summary>
  Private Function UpdateValue(ByRef oldValue As Double, ByVal newValue As Double) As Boolean
    If oldValue = newValue Then
      Return False
    Else
      oldValue = newValue
      Return True
    End If
  End Function

End Class
