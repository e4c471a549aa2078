Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Calendaring

    ''' <summary>
    ''' Shared wrappers over two families of procedures. The first works on action item records
    ''' keyed by actionItemID. The second works on instance records, which are keyed by
    ''' actionItemInstanceID and also carry the actionItemID they belong to. Every method builds its
    ''' parameter array and makes one DataUtility call, and only qryMMSActionItem_Insert reads a
    ''' value back from the database into a caller variable. Readers are returned open and must be
    ''' disposed by the caller.
    ''' </summary>
    Public Class ActionItemData

        ''' <summary>
        ''' The range is given by two DateTime values whose time parts are sent too. Whether the
        ''' bounds are inclusive is decided by the procedure, not here.
        ''' </summary>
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

        ''' <summary>
        ''' The caller supplies actionItemInstanceID as a plain input, and nothing is read back,
        ''' unlike qryMMSActionItem_Insert, which returns its ID through a ByRef argument. This
        ''' method and UpdateActionItemInstance take the same fifteen values in the same order.
        ''' entityID and both order IDs are Long and go in as BigInt, status and connectedStatus are
        ''' Short and go in as SmallInt, and isDerived goes in as Bit. The order IDs cannot carry
        ''' NULL, so a caller with no order passes a number, such as 0, that is sent as is.
        ''' </summary>
        Public Shared Function InsertActionItemInstance(
            ByVal actionItemInstanceID As Integer,
            ByVal actionItemID As Integer,
            ByVal entityID As Long,
            ByVal actionItemDate As Date,
            ByVal status As Short,
            ByVal connectedStatus As Short,
            ByVal title As String,
            ByVal description As String,
            ByVal notes As String,
            ByVal originalDate As Date,
            ByVal isDerived As Boolean,
            ByVal derivedItemOffset As Integer,
            ByVal transactionSupplyOrderID As Long,
            ByVal transactionSalesOrderID As Long,
            ByVal flags As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' A String argument left as Nothing gives its parameter a null Value. SqlClient does
            ' not send such a parameter, so the procedure falls back to its declared default, or
            ' fails if it has none. actionItemDate and originalDate must be real dates, because
            ' the default Date, 1 January 0001, is below SQL DateTime's 1753 lower bound.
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

        ''' <summary>
        ''' Reader for a single action item by its Integer ID.
        ''' </summary>
        Public Shared Function qryMMSActionItem_GetById_Reader(
            ByVal actionItemID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSActionItem_GetById", {New SqlParameter("@actionItemID", actionItemID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Both filters are Integers. How a zero or unmatched zoneID is treated is up to the
        ''' procedure.
        ''' </summary>
        Public Shared Function qryMMSActionItem_GetByTypeZone_Reader(
            ByVal actionTypeID As Integer,
            ByVal zoneID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSActionItem_GetByTypeZone", {New SqlParameter("@actionTypeID", actionTypeID), New SqlParameter("@zoneID", zoneID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Inserts an action item and returns the new ID through the ByRef actionItemID. interval,
        ''' monthDay, dateMonth, occurences, startDate, endDate and daysOfWeek are Object, so their
        ''' SQL type is inferred from whatever is passed. A Date gives DateTime and an Integer gives
        ''' Int, and DBNull.Value sends SQL NULL, which the typed arguments cannot.
        ''' priceUpdateEffectiveTo is a Date and must be a real date even when the price-update
        ''' fields do not apply, since a default Date fails SQL DateTime's range.
        ''' </summary>
        Public Shared Function qryMMSActionItem_Insert(
            ByVal actionTypeID As Integer,
            ByVal entityID As Long,
            ByVal zoneID As Integer,
            ByVal title As String,
            ByVal description As String,
            ByVal datePatternID As Long,
            ByVal status As Short,
            ByVal isActive As Boolean,
            ByVal injectWorkFlow As Boolean,
            ByVal reminderInMinutes As Integer,
            ByVal actionItemIDParent As Integer,
            ByVal frequency As Integer,
            ByVal interval As Object,
            ByVal offSet As Integer,
            ByVal monthDay As Object,
            ByVal dateMonth As Object,
            ByVal occurences As Object,
            ByVal startDate As Object,
            ByVal endDate As Object,
            ByVal daysOfWeek As Object,
            ByVal orderTypeID As Integer,
            ByVal vendorID As Long,
            ByVal orderClassID As Integer,
            ByVal orderFrequency As Integer,
            ByVal orderRequiredOffset As Integer,
            ByVal orderPriorDaysToShow As Integer,
            ByVal deliveryAcceptCutOffHours As Integer,
            ByVal vendorEntityStandardOrderID As Long,
            ByVal autoSubmit As Boolean,
            ByVal orderCutoffMinutes As Integer,
            ByVal checkedListID As Integer,
            ByVal reportID As Integer,
            ByVal reportTimingID As Integer,
            ByVal forecastAdjustmentTypeID As Integer,
            ByVal forecastAdjustmentTypeAboveStore As Boolean,
            ByVal priceUpdateVendorCode As String,
            ByVal priceUpdateVendorItemCode As String,
            ByVal priceUpdateItemCode As String,
            ByVal priceUpdateZone As String,
            ByVal priceUpdateDescription As String,
            ByVal priceUpdatePrice As Decimal,
            ByVal priceUpdatePurchaseUOM As String,
            ByVal priceUpdateInventoryUOM As String,
            ByVal priceUpdateConversionFactor As Decimal,
            ByVal priceUpdateEffectiveTo As Date,
            ByVal priceUpdateImportReference As String,
            ByVal workRestrictionApplies As Boolean,
            ByVal payAdjustmentApplies As Boolean,
            ByRef actionItemID As Integer,
            ByVal holidayType As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The ID parameter is built apart from the array so its Value can be read after the
            ' call. The type is set explicitly because it is an InputOutput parameter. The
            ' caller's incoming actionItemID is sent as the input, and the procedure may overwrite
            ' it.
            Dim actionItemIDParameter As New SqlParameter("@actionItemID", SqlDbType.Int) With {.Direction = ParameterDirection.InputOutput, .Value = actionItemID}
            ' The output value exists only after ExecuteNonQuery returns. If the call throws, the
            ' next line never runs and the caller's actionItemID is left as it was. result is
            ' whatever ExecuteNonQuery returns, passed back unchanged.
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSActionItem_Insert", {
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
                actionItemIDParameter,
                New SqlParameter("@holidayType", holidayType)}, Nothing, transaction)
            ' The ID is copied back only when the procedure set a non-null value. For example, if
            ' the caller passes 0 and the procedure sets @actionItemID to 512, the caller's
            ' variable becomes 512. If the procedure leaves it NULL, the variable keeps 0.
            If Not IsDBNull(actionItemIDParameter.Value) Then actionItemID = CInt(actionItemIDParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Six filter values are sent, all required. actionTypeID is Short here, so it goes in as
        ''' SmallInt, while the insert and update methods send it as an Integer Int. How zero values
        ''' act as filters is up to the procedure.
        ''' </summary>
        Public Shared Function qryMMSActionItem_ListByEntity_Reader(
            ByVal actionItemID As Integer,
            ByVal entityID As Long,
            ByVal zoneID As Integer,
            ByVal actionTypeID As Short,
            ByVal vendorID As Long,
            ByVal orderClassID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSActionItem_ListByEntity", {
                New SqlParameter("@actionItemID", actionItemID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@zoneID", zoneID),
                New SqlParameter("@actionTypeID", actionTypeID),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@orderClassID", orderClassID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes the same values as qryMMSActionItem_Insert, but actionItemID comes first as a
        ''' plain input, with no ByRef and nothing read back. No argument is optional except the
        ''' transaction, so a caller changing one field must still supply the current value of every
        ''' other field. The Date, Object and Nothing-String rules of the insert apply here in the
        ''' same way.
        ''' </summary>
        Public Shared Function qryMMSActionItem_Update(
            ByVal actionItemID As Integer,
            ByVal actionTypeID As Integer,
            ByVal entityID As Long,
            ByVal zoneID As Integer,
            ByVal title As String,
            ByVal description As String,
            ByVal datePatternID As Long,
            ByVal status As Short,
            ByVal isActive As Boolean,
            ByVal injectWorkFlow As Boolean,
            ByVal reminderInMinutes As Integer,
            ByVal actionItemIDParent As Integer,
            ByVal frequency As Integer,
            ByVal interval As Object,
            ByVal offSet As Integer,
            ByVal monthDay As Object,
            ByVal dateMonth As Object,
            ByVal occurences As Object,
            ByVal startDate As Object,
            ByVal endDate As Object,
            ByVal daysOfWeek As Object,
            ByVal orderTypeID As Integer,
            ByVal vendorID As Long,
            ByVal orderClassID As Integer,
            ByVal orderFrequency As Integer,
            ByVal orderRequiredOffset As Integer,
            ByVal orderPriorDaysToShow As Integer,
            ByVal deliveryAcceptCutOffHours As Integer,
            ByVal vendorEntityStandardOrderID As Long,
            ByVal autoSubmit As Boolean,
            ByVal orderCutoffMinutes As Integer,
            ByVal checkedListID As Integer,
            ByVal reportID As Integer,
            ByVal reportTimingID As Integer,
            ByVal forecastAdjustmentTypeID As Integer,
            ByVal forecastAdjustmentTypeAboveStore As Boolean,
            ByVal priceUpdateVendorCode As String,
            ByVal priceUpdateVendorItemCode As String,
            ByVal priceUpdateItemCode As String,
            ByVal priceUpdateZone As String,
            ByVal priceUpdateDescription As String,
            ByVal priceUpdatePrice As Decimal,
            ByVal priceUpdatePurchaseUOM As String,
            ByVal priceUpdateInventoryUOM As String,
            ByVal priceUpdateConversionFactor As Decimal,
            ByVal priceUpdateEffectiveTo As Date,
            ByVal priceUpdateImportReference As String,
            ByVal workRestrictionApplies As Boolean,
            ByVal payAdjustmentApplies As Boolean,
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

        ''' <summary>
        ''' Uses the same six filters as qryMMSActionItem_ListByEntity_Reader plus an earliestDate
        ''' and endDate pair. The pair is sent as SQL DateTime, so both must be real dates.
        ''' </summary>
        Public Shared Function qryMMSActionItemInstance_GetByEntityAndDates_Reader(
            ByVal actionItemID As Integer,
            ByVal entityID As Long,
            ByVal zoneID As Integer,
            ByVal actionTypeID As Short,
            ByVal vendorID As Long,
            ByVal orderClassID As Integer,
            ByVal earliestDate As Date,
            ByVal endDate As Date,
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

        ''' <summary>
        ''' Returns CInt of the scalar for an entity and forecast date. If DataUtility.ExecuteScalar
        ''' returns Nothing, the method returns 0. A DBNull result makes CInt throw
        ''' InvalidCastException.
        ''' </summary>
        Public Shared Function qryMMSActionItemInstance_GetByForecastFixed_Scalar(
            ByVal entityId As Long,
            ByVal forecastDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryMMSActionItemInstance_GetByForecastFixed", {New SqlParameter("@entityId", entityId), New SqlParameter("@forecastDate", forecastDate)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Reader for one instance by its Integer actionItemInstanceID.
        ''' </summary>
        Public Shared Function qryMMSActionItemInstance_GetById_Reader(
            ByVal actionItemInstanceID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSActionItemInstance_GetById", {New SqlParameter("@actionItemInstanceID", actionItemInstanceID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Looks up instances by the supply order ID, the same Long that InsertActionItemInstance
        ''' and UpdateActionItemInstance write as transactionSupplyOrderID.
        ''' </summary>
        Public Shared Function qryMMSActionItemInstance_GetByOrderId_Reader(
            ByVal transactionSupplyOrderID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSActionItemInstance_GetByOrderId", {New SqlParameter("@transactionSupplyOrderID", transactionSupplyOrderID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sales-order counterpart of the lookup above, matching on the transactionSalesOrderID
        ''' written by the instance insert and update.
        ''' </summary>
        Public Shared Function qryMMSActionItemInstance_GetBySalesOrderId_Reader(
            ByVal transactionSalesOrderID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSActionItemInstance_GetBySalesOrderId", {New SqlParameter("@transactionSalesOrderID", transactionSalesOrderID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Instances for one entity between two dates, both sent as SQL DateTime. Which instances
        ''' count as due deliveries is decided by the procedure.
        ''' </summary>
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

        ''' <summary>
        ''' Takes the same eight values as qryMMSActionItemInstance_GetByEntityAndDates_Reader and
        ''' differs from it only in the procedure named.
        ''' </summary>
        Public Shared Function qryMMSActionItemInstance_GetModifiedByEntityAndDates_Reader(
            ByVal actionItemID As Integer,
            ByVal entityID As Long,
            ByVal zoneID As Integer,
            ByVal actionTypeID As Short,
            ByVal vendorID As Long,
            ByVal orderClassID As Integer,
            ByVal earliestDate As Date,
            ByVal endDate As Date,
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

        ''' <summary>
        ''' The instance is identified by actionItemInstanceID, and all fifteen values are required
        ''' arguments. A caller changing one field therefore has to pass the current values of the
        ''' others, including real Dates for actionItemDate and originalDate.
        ''' </summary>
        Public Shared Function UpdateActionItemInstance(
            ByVal actionItemInstanceID As Integer,
            ByVal actionItemID As Integer,
            ByVal entityID As Long,
            ByVal actionItemDate As Date,
            ByVal status As Short,
            ByVal connectedStatus As Short,
            ByVal title As String,
            ByVal description As String,
            ByVal notes As String,
            ByVal originalDate As Date,
            ByVal isDerived As Boolean,
            ByVal derivedItemOffset As Integer,
            ByVal transactionSupplyOrderID As Long,
            ByVal transactionSalesOrderID As Long,
            ByVal flags As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The return value is whatever DataUtility.ExecuteNonQuery reports, passed back
            ' unchanged. The Nothing-String rule of InsertActionItemInstance applies to title,
            ' description and notes here as well.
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
