Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Calendaring

    Public Class ActionItemData

        Public Shared Function GetByActionTypeDateRange_Reader(
            ByVal actionTypeID As Integer,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("GetByActionTypeDateRange", {
                New SqlParameter("@actionTypeID", actionTypeID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        Public Shared Function InsertActionItemInstance(
            ByVal actionItemInstanceID As Object,
            ByVal actionItemID As Object,
            ByVal entityID As Object,
            ByVal actionItemDate As Object,
            ByVal status As Short,
            ByVal connectedStatus As Short,
            ByVal title As Object,
            ByVal description As Object,
            ByVal notes As Object,
            ByVal originalDate As Object,
            ByVal isDerived As Object,
            ByVal derivedItemOffset As Object,
            ByVal transactionSupplyOrderID As Object,
            ByVal transactionSalesOrderID As Object,
            ByVal flags As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("InsertActionItemInstance", {
                New SqlParameter("@actionItemInstanceID", actionItemInstanceID),
                New SqlParameter("@actionItemID", actionItemID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@actionItemDate", actionItemDate),
                New SqlParameter("@status", status),
                New SqlParameter("@connectedStatus", connectedStatus),
                New SqlParameter("@title", title),
                New SqlParameter("@description", description),
                New SqlParameter("@notes", notes),
                New SqlParameter("@originalDate", originalDate),
                New SqlParameter("@isDerived", isDerived),
                New SqlParameter("@derivedItemOffset", derivedItemOffset),
                New SqlParameter("@transactionSupplyOrderID", transactionSupplyOrderID),
                New SqlParameter("@transactionSalesOrderID", transactionSalesOrderID),
                New SqlParameter("@flags", flags)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSActionItem_GetById_Reader(
            ByVal actionItemID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSActionItem_GetById", {New SqlParameter("@actionItemID", actionItemID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSActionItem_GetByTypeZone_Reader(
            ByVal actionTypeID As Integer,
            ByVal zoneID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSActionItem_GetByTypeZone", {New SqlParameter("@actionTypeID", actionTypeID), New SqlParameter("@zoneID", zoneID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSActionItem_Insert(
            ByVal actionTypeID As Integer,
            ByVal entityID As Object,
            ByVal zoneID As Object,
            ByVal title As Object,
            ByVal description As Object,
            ByVal datePatternID As Object,
            ByVal status As Short,
            ByVal isActive As Object,
            ByVal injectWorkFlow As Object,
            ByVal reminderInMinutes As Object,
            ByVal actionItemIDParent As Object,
            ByVal frequency As Integer,
            ByVal interval As Object,
            ByVal offSet As Integer,
            ByVal monthDay As Object,
            ByVal dateMonth As Object,
            ByVal occurences As Object,
            ByVal startDate As Object,
            ByVal endDate As Object,
            ByVal daysOfWeek As Object,
            ByVal orderTypeID As Object,
            ByVal vendorID As Object,
            ByVal orderClassID As Object,
            ByVal orderFrequency As Object,
            ByVal orderRequiredOffset As Object,
            ByVal orderPriorDaysToShow As Object,
            ByVal deliveryAcceptCutOffHours As Object,
            ByVal vendorEntityStandardOrderID As Object,
            ByVal autoSubmit As Object,
            ByVal orderCutoffMinutes As Object,
            ByVal checkedListID As Object,
            ByVal reportID As Object,
            ByVal reportTimingID As Integer,
            ByVal forecastAdjustmentTypeID As Object,
            ByVal forecastAdjustmentTypeAboveStore As Object,
            ByVal priceUpdateVendorCode As Object,
            ByVal priceUpdateVendorItemCode As Object,
            ByVal priceUpdateItemCode As Object,
            ByVal priceUpdateZone As Object,
            ByVal priceUpdateDescription As Object,
            ByVal priceUpdatePrice As Object,
            ByVal priceUpdatePurchaseUOM As Object,
            ByVal priceUpdateInventoryUOM As Object,
            ByVal priceUpdateConversionFactor As Object,
            ByVal priceUpdateEffectiveTo As Date,
            ByVal priceUpdateImportReference As Object,
            ByVal workRestrictionApplies As Object,
            ByVal payAdjustmentApplies As Object,
            ByVal actionItemID As Object,
            ByVal holidayType As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSActionItem_Insert", {
                New SqlParameter("@actionTypeID", actionTypeID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@zoneID", zoneID),
                New SqlParameter("@title", title),
                New SqlParameter("@description", description),
                New SqlParameter("@datePatternID", datePatternID),
                New SqlParameter("@status", status),
                New SqlParameter("@isActive", isActive),
                New SqlParameter("@injectWorkFlow", injectWorkFlow),
                New SqlParameter("@reminderInMinutes", reminderInMinutes),
                New SqlParameter("@actionItemIDParent", actionItemIDParent),
                New SqlParameter("@frequency", frequency),
                New SqlParameter("@interval", interval),
                New SqlParameter("@offSet", offSet),
                New SqlParameter("@monthDay", monthDay),
                New SqlParameter("@dateMonth", dateMonth),
                New SqlParameter("@occurences", occurences),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@daysOfWeek", daysOfWeek),
                New SqlParameter("@orderTypeID", orderTypeID),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@orderClassID", orderClassID),
                New SqlParameter("@orderFrequency", orderFrequency),
                New SqlParameter("@orderRequiredOffset", orderRequiredOffset),
                New SqlParameter("@orderPriorDaysToShow", orderPriorDaysToShow),
                New SqlParameter("@deliveryAcceptCutOffHours", deliveryAcceptCutOffHours),
                New SqlParameter("@vendorEntityStandardOrderID", vendorEntityStandardOrderID),
                New SqlParameter("@autoSubmit", autoSubmit),
                New SqlParameter("@orderCutoffMinutes", orderCutoffMinutes),
                New SqlParameter("@checkedListID", checkedListID),
                New SqlParameter("@reportID", reportID),
                New SqlParameter("@reportTimingID", reportTimingID),
                New SqlParameter("@forecastAdjustmentTypeID", forecastAdjustmentTypeID),
                New SqlParameter("@forecastAdjustmentTypeAboveStore", forecastAdjustmentTypeAboveStore),
                New SqlParameter("@priceUpdateVendorCode", priceUpdateVendorCode),
                New SqlParameter("@priceUpdateVendorItemCode", priceUpdateVendorItemCode),
                New SqlParameter("@priceUpdateItemCode", priceUpdateItemCode),
                New SqlParameter("@priceUpdateZone", priceUpdateZone),
                New SqlParameter("@priceUpdateDescription", priceUpdateDescription),
                New SqlParameter("@priceUpdatePrice", priceUpdatePrice),
                New SqlParameter("@priceUpdatePurchaseUOM", priceUpdatePurchaseUOM),
                New SqlParameter("@priceUpdateInventoryUOM", priceUpdateInventoryUOM),
                New SqlParameter("@priceUpdateConversionFactor", priceUpdateConversionFactor),
                New SqlParameter("@priceUpdateEffectiveTo", priceUpdateEffectiveTo),
                New SqlParameter("@priceUpdateImportReference", priceUpdateImportReference),
                New SqlParameter("@workRestrictionApplies", workRestrictionApplies),
                New SqlParameter("@payAdjustmentApplies", payAdjustmentApplies),
                New SqlParameter("@actionItemID", actionItemID),
                New SqlParameter("@holidayType", holidayType)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSActionItem_ListByEntity_Reader(
            ByVal actionItemID As Object,
            ByVal entityID As Object,
            ByVal zoneID As Object,
            ByVal actionTypeID As Object,
            ByVal vendorID As Object,
            ByVal orderClassID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSActionItem_ListByEntity", {
                New SqlParameter("@actionItemID", actionItemID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@zoneID", zoneID),
                New SqlParameter("@actionTypeID", actionTypeID),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@orderClassID", orderClassID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSActionItem_Update(
            ByVal actionItemID As Object,
            ByVal actionTypeID As Integer,
            ByVal entityID As Object,
            ByVal zoneID As Object,
            ByVal title As Object,
            ByVal description As Object,
            ByVal datePatternID As Object,
            ByVal status As Short,
            ByVal isActive As Object,
            ByVal injectWorkFlow As Object,
            ByVal reminderInMinutes As Object,
            ByVal actionItemIDParent As Object,
            ByVal frequency As Integer,
            ByVal interval As Object,
            ByVal offSet As Integer,
            ByVal monthDay As Object,
            ByVal dateMonth As Object,
            ByVal occurences As Object,
            ByVal startDate As Object,
            ByVal endDate As Object,
            ByVal daysOfWeek As Object,
            ByVal orderTypeID As Object,
            ByVal vendorID As Object,
            ByVal orderClassID As Object,
            ByVal orderFrequency As Object,
            ByVal orderRequiredOffset As Object,
            ByVal orderPriorDaysToShow As Object,
            ByVal deliveryAcceptCutOffHours As Object,
            ByVal vendorEntityStandardOrderID As Object,
            ByVal autoSubmit As Object,
            ByVal orderCutoffMinutes As Object,
            ByVal checkedListID As Object,
            ByVal reportID As Object,
            ByVal reportTimingID As Integer,
            ByVal forecastAdjustmentTypeID As Object,
            ByVal forecastAdjustmentTypeAboveStore As Object,
            ByVal priceUpdateVendorCode As Object,
            ByVal priceUpdateVendorItemCode As Object,
            ByVal priceUpdateItemCode As Object,
            ByVal priceUpdateZone As Object,
            ByVal priceUpdateDescription As Object,
            ByVal priceUpdatePrice As Object,
            ByVal priceUpdatePurchaseUOM As Object,
            ByVal priceUpdateInventoryUOM As Object,
            ByVal priceUpdateConversionFactor As Object,
            ByVal priceUpdateEffectiveTo As Date,
            ByVal priceUpdateImportReference As Object,
            ByVal workRestrictionApplies As Object,
            ByVal payAdjustmentApplies As Object,
            ByVal holidayType As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSActionItem_Update", {
                New SqlParameter("@actionItemID", actionItemID),
                New SqlParameter("@actionTypeID", actionTypeID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@zoneID", zoneID),
                New SqlParameter("@title", title),
                New SqlParameter("@description", description),
                New SqlParameter("@datePatternID", datePatternID),
                New SqlParameter("@status", status),
                New SqlParameter("@isActive", isActive),
                New SqlParameter("@injectWorkFlow", injectWorkFlow),
                New SqlParameter("@reminderInMinutes", reminderInMinutes),
                New SqlParameter("@actionItemIDParent", actionItemIDParent),
                New SqlParameter("@frequency", frequency),
                New SqlParameter("@interval", interval),
                New SqlParameter("@offSet", offSet),
                New SqlParameter("@monthDay", monthDay),
                New SqlParameter("@dateMonth", dateMonth),
                New SqlParameter("@occurences", occurences),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@daysOfWeek", daysOfWeek),
                New SqlParameter("@orderTypeID", orderTypeID),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@orderClassID", orderClassID),
                New SqlParameter("@orderFrequency", orderFrequency),
                New SqlParameter("@orderRequiredOffset", orderRequiredOffset),
                New SqlParameter("@orderPriorDaysToShow", orderPriorDaysToShow),
                New SqlParameter("@deliveryAcceptCutOffHours", deliveryAcceptCutOffHours),
                New SqlParameter("@vendorEntityStandardOrderID", vendorEntityStandardOrderID),
                New SqlParameter("@autoSubmit", autoSubmit),
                New SqlParameter("@orderCutoffMinutes", orderCutoffMinutes),
                New SqlParameter("@checkedListID", checkedListID),
                New SqlParameter("@reportID", reportID),
                New SqlParameter("@reportTimingID", reportTimingID),
                New SqlParameter("@forecastAdjustmentTypeID", forecastAdjustmentTypeID),
                New SqlParameter("@forecastAdjustmentTypeAboveStore", forecastAdjustmentTypeAboveStore),
                New SqlParameter("@priceUpdateVendorCode", priceUpdateVendorCode),
                New SqlParameter("@priceUpdateVendorItemCode", priceUpdateVendorItemCode),
                New SqlParameter("@priceUpdateItemCode", priceUpdateItemCode),
                New SqlParameter("@priceUpdateZone", priceUpdateZone),
                New SqlParameter("@priceUpdateDescription", priceUpdateDescription),
                New SqlParameter("@priceUpdatePrice", priceUpdatePrice),
                New SqlParameter("@priceUpdatePurchaseUOM", priceUpdatePurchaseUOM),
                New SqlParameter("@priceUpdateInventoryUOM", priceUpdateInventoryUOM),
                New SqlParameter("@priceUpdateConversionFactor", priceUpdateConversionFactor),
                New SqlParameter("@priceUpdateEffectiveTo", priceUpdateEffectiveTo),
                New SqlParameter("@priceUpdateImportReference", priceUpdateImportReference),
                New SqlParameter("@workRestrictionApplies", workRestrictionApplies),
                New SqlParameter("@payAdjustmentApplies", payAdjustmentApplies),
                New SqlParameter("@holidayType", holidayType)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSActionItemInstance_GetByActionItemId_Reader(
            ByVal actionItemId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSActionItemInstance_GetByActionItemId", {New SqlParameter("@actionItemId", actionItemId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSActionItemInstance_GetByEntityAndDates_Reader(
            ByVal actionItemID As Object,
            ByVal entityID As Object,
            ByVal zoneID As Object,
            ByVal actionTypeID As Object,
            ByVal vendorID As Object,
            ByVal orderClassID As Object,
            ByVal earliestDate As Object,
            ByVal endDate As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSActionItemInstance_GetByEntityAndDates", {
                New SqlParameter("@actionItemID", actionItemID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@zoneID", zoneID),
                New SqlParameter("@actionTypeID", actionTypeID),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@orderClassID", orderClassID),
                New SqlParameter("@earliestDate", earliestDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSActionItemInstance_GetByForecastFixed_Scalar(
            ByVal entityId As Long,
            ByVal forecastDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryMMSActionItemInstance_GetByForecastFixed", {New SqlParameter("@entityId", entityId), New SqlParameter("@forecastDate", forecastDate)}, Nothing, transaction))
        End Function

        Public Shared Function qryMMSActionItemInstance_GetById_Reader(
            ByVal actionItemInstanceID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSActionItemInstance_GetById", {New SqlParameter("@actionItemInstanceID", actionItemInstanceID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSActionItemInstance_GetByOrderId_Reader(
            ByVal transactionSupplyOrderID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSActionItemInstance_GetByOrderId", {New SqlParameter("@transactionSupplyOrderID", transactionSupplyOrderID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSActionItemInstance_GetBySalesOrderId_Reader(
            ByVal transactionSalesOrderID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSActionItemInstance_GetBySalesOrderId", {New SqlParameter("@transactionSalesOrderID", transactionSalesOrderID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSActionItemInstance_GetDueDeliveries_Reader(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSActionItemInstance_GetDueDeliveries", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSActionItemInstance_GetModifiedByEntityAndDates_Reader(
            ByVal actionItemID As Object,
            ByVal entityID As Object,
            ByVal zoneID As Object,
            ByVal actionTypeID As Object,
            ByVal vendorID As Object,
            ByVal orderClassID As Object,
            ByVal earliestDate As Object,
            ByVal endDate As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSActionItemInstance_GetModifiedByEntityAndDates", {
                New SqlParameter("@actionItemID", actionItemID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@zoneID", zoneID),
                New SqlParameter("@actionTypeID", actionTypeID),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@orderClassID", orderClassID),
                New SqlParameter("@earliestDate", earliestDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        Public Shared Function UpdateActionItemInstance(
            ByVal actionItemInstanceID As Object,
            ByVal actionItemID As Object,
            ByVal entityID As Object,
            ByVal actionItemDate As Object,
            ByVal status As Short,
            ByVal connectedStatus As Short,
            ByVal title As Object,
            ByVal description As Object,
            ByVal notes As Object,
            ByVal originalDate As Object,
            ByVal isDerived As Object,
            ByVal derivedItemOffset As Object,
            ByVal transactionSupplyOrderID As Object,
            ByVal transactionSalesOrderID As Object,
            ByVal flags As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("UpdateActionItemInstance", {
                New SqlParameter("@actionItemInstanceID", actionItemInstanceID),
                New SqlParameter("@actionItemID", actionItemID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@actionItemDate", actionItemDate),
                New SqlParameter("@status", status),
                New SqlParameter("@connectedStatus", connectedStatus),
                New SqlParameter("@title", title),
                New SqlParameter("@description", description),
                New SqlParameter("@notes", notes),
                New SqlParameter("@originalDate", originalDate),
                New SqlParameter("@isDerived", isDerived),
                New SqlParameter("@derivedItemOffset", derivedItemOffset),
                New SqlParameter("@transactionSupplyOrderID", transactionSupplyOrderID),
                New SqlParameter("@transactionSalesOrderID", transactionSalesOrderID),
                New SqlParameter("@flags", flags)}, Nothing, transaction)
        End Function
    End Class

End Namespace
