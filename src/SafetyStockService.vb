' Recomputes safety stock for auto-calculated items in every open store from each item's UPT
' quantity and the store's safety-stock rules. For each store with a rule group named
' SafetyStockRule, items are given unit data, matched to a rule by GetApplicableSafetyStockRule,
' and saved only when the safety stock number or unit changes. GetUnitOfMeasure supplies names for
' the stock-take and reporting units. After a store's items are processed, queue events are raised
' for each of its vendors and then once for all vendors.
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.BaseSystem.Rules
Imports Brinofen.BusinessObjects.Inventory
Imports Brinofen.Common
Imports MMS.Utilities

Public Class SafetyStockService

    Public Shared Sub UpdateSafetyStockFromUPTForAllEntities()
        Dim ruleSvc = IoC.Resolve(Of Interfaces.IRuleService)()
        For Each entry In EntityService.GetOpenStores()
            Dim entityItemsDS As DataSet = EntityItemService.ListByEntityID(entry.EntityID)
            'Checking for Null and no Table present Condition to ensure if the EntityItemDs Dataset is null or not then only proceed
            If entityItemsDS Is Nothing OrElse entityItemsDS.Tables.Count = 0 Then
                Continue For
            End If

            Dim moduleType = "SafetyStockRule"
            ' Only rule groups whose Name is exactly SafetyStockRule count; a store with none is
            ' skipped entirely, including the vendor events below. When several match, the first
            ' is used and cast to SafetyStockRuleGroup.
            Dim rules = ruleSvc.LoadByEntityId(RuleModule.ItemSafetyStock, entry.EntityID, Nothing).RuleGroups.
                Where(Function(x) x.Name = moduleType)
            If rules.Any Then
                Dim ruleGroup As SafetyStockRuleGroup = rules.FirstOrDefault()
                Dim entityItems = New EntityItemList(entityItemsDS.Tables(0))
                For Each entItem As EntityItem In entityItems
                    If (entItem.SafetyStockAutoCalc) Then
                        Dim itm As Item = ItemService.GetByItemID_Reader(entItem.ItemID, Nothing)
                        ' Unit fields are filled in before the rule lookup, which compares
                        ' InventoryUnit with DisplayUnit, and before the unit conversions below.
                        entItem.UnitsToDisplay = Brinofen.Services.ConfigurationService.GetConfigurationInteger(ConfigurationEnum.UnitsToDisplay, 0)
                        entItem.InventoryUnit = itm.InventoryUnit
                        entItem.PurchaseUnit = itm.PurchaseUnit
                        entItem.StockTakeUnit1 = GetUnitOfMeasure(entItem.StocktakeUnit1ID)
                        entItem.ReportingUnit = GetUnitOfMeasure(entItem.ReportingUnitID)
                        Dim safetyStockRule = GetApplicableSafetyStockRule(ruleGroup.SafetyStockRules, entItem)
                        If (Not safetyStockRule Is Nothing) Then
                            ' The originals are kept so the record is written only if the rule
                            ' changes the number or the unit.
                            Dim originalSSRNumber = entItem.SafetyStockNumber
                            Dim originalUnitt = entItem.SafetyStockUnit
                            If safetyStockRule.SafetyStockUnitValue = EntityItem.EntityItemSafetyStock.NumberOfUnits Then
                                ' For a count of units, the rule number is applied in display
                                ' units and then converted back, so the stored number ends up in
                                ' base units. Other unit kinds are copied as they stand.
                                UOMConvertibleService.ConvertToDisplayUnits(entItem)
                                entItem.SafetyStockUnit = safetyStockRule.SafetyStockUnitValue
                                entItem.SafetyStockNumber = safetyStockRule.SafetyStockNumber
                                UOMConvertibleService.ConvertToBaseUnits(entItem)
                            Else
                                entItem.SafetyStockUnit = safetyStockRule.SafetyStockUnitValue
                                entItem.SafetyStockNumber = safetyStockRule.SafetyStockNumber
                            End If
                            If (entItem.SafetyStockNumber <> originalSSRNumber OrElse entItem.SafetyStockUnit <> originalUnitt) Then
                                EntityItemService.Update(entItem, Nothing)
                            End If
                        End If
                    End If
                Next

                ' Events are queued for each store with a matching rule group whether or not any
                ' item was updated. Rows with a VendorID of 0 are skipped, and one final event
                ' with vendor ID 0 covers all vendors.
                Dim vendorEntityDs = VendorEntityService.ListVendorEntityByEntityID(entry.EntityID)
                For Each row As DataRow In vendorEntityDs.Tables(0).Rows
                    Dim vendorId As Long = MxDataUtility.TryGetValueFromRow(Of Integer)(row, "VendorID", 0)
                    Dim vendorName As String = MxDataUtility.TryGetValueFromRow(Of String)(row, "VendorName", String.Empty)
                    If (vendorId <> 0) Then
                        EventDrivenHandlerService.RaiseQueueEvent(entry.EntityID, 39S, Date.Today, 0, 0, vendorName, False, vendorId, Enums.EventDrivenKeyType.None, Enums.EventDrivenKeyType.None, Enums.EventDrivenKeyType.None)
                    End If
                Next
                EventDrivenHandlerService.RaiseQueueEvent(entry.EntityID, 38S, Date.Today, 0, 0, "All Vendors", False, 0, Enums.EventDrivenKeyType.None, Enums.EventDrivenKeyType.None, Enums.EventDrivenKeyType.None)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the unit name for an ID, treating both Nothing and Short.MinValue as no unit and
    ''' returning Nothing for them.
    ''' </summary>
    Private Shared Function GetUnitOfMeasure(id As Short?) As String
        If id.HasValue AndAlso id.Value <> Short.MinValue Then
            Return UnitOfMeasureService.GetByUnitOfMeasureId(id.Value).UomName
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Picks a rule for the UPT quantity in three passes: an exact quantity match on an equal,
    ''' at-least or at-most rule; else the GreaterThan or GreaterThanOrEqual rule with the highest
    ''' quantity below the UPT; else the LessThan or LessThanOrEqual rule with the lowest quantity
    ''' above it. With rules GE 10, GT 20 and LE 50, a UPT of 10 gives GE 10, a UPT of 25 or 60
    ''' gives GT 20, and a UPT of 5 gives LE 50. With GE 10 alone, a UPT of 5 gives Nothing.
    ''' </summary>
    Private Shared Function GetApplicableSafetyStockRule(ByVal rules As SafetyStockRuleList, ByVal item As EntityItem) As SafetyStockRule
        Dim uptQty As Double = 0
        ' When the units differ, the quantity held in the inventory unit is converted to the
        ' display unit so that it is compared in the same unit as the rule quantities.
        If item.InventoryUnit = item.DisplayUnit Then
            uptQty = item.UPTQty
        Else
            uptQty = UnitService.ConvertQuantity(item.InventoryUnit, item.DisplayUnit, item.UPTQty, Nothing)
        End If

        'Exact value match
        Dim exactRule = (From x In rules Where (x.UPTConditionValue = Conditions.EqualTo OrElse
                           x.UPTConditionValue = Conditions.LessThanOrEqual OrElse
                           x.UPTConditionValue = Conditions.GreaterThanOrEqual) AndAlso
                           uptQty = x.UPTQuantity).FirstOrDefault()
        If exactRule Is Nothing = False Then
            Return exactRule
        End If

        'Exact value not matched look for the closest value GreaterThan or GreaterThanOrEqual
        Dim gtRule = (From x In rules Where (x.UPTConditionValue = Conditions.GreaterThanOrEqual OrElse
                           x.UPTConditionValue = Conditions.GreaterThan) AndAlso
                           uptQty > x.UPTQuantity Order By x.UPTQuantity Descending).FirstOrDefault()
        If gtRule Is Nothing = False Then
            Return gtRule
        End If

        'No GreaterThan or GreaterThanThanOrEqual. Then try for > than LessThan or LessThanOrEqual
        Dim ltRule = (From x In rules Where (x.UPTConditionValue = Conditions.LessThanOrEqual OrElse
                                     x.UPTConditionValue = Conditions.LessThan) AndAlso
                                     uptQty < x.UPTQuantity Order By x.UPTQuantity).FirstOrDefault()
        If ltRule Is Nothing = False Then
            Return ltRule
        End If


        Return Nothing
    End Function

End Class
