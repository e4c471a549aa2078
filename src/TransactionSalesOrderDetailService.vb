' Builds and maintains the detail lines of a sales order identified by a transaction number. There
' are two ways to do it: stored queries that insert a whole order at once, or an in-memory
' forecast that works out a quantity for each item. The forecast path groups vendor items by auto
' order type and takes a base quantity from a build-to level, a per-1000 sales projection or an
' item projection. It then subtracts on-hand and back-ordered stock, optionally adds safety stock
' and a min/max cap, and turns the result into whole purchase units per vendor entity item. Those
' ForecastedOrderItem values are held in memory until InsertForecastedOrderItems inserts them
' under a transaction number. Most data calls go through the "Service Policy" exception policy, so
' a swallowed error leaves the method returning its default, such as -1, 0 or Nothing.
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Inventory.Ordering
Imports Brinofen.BusinessObjects.Projections
Imports Brinofen.Common
Imports Brinofen.Core.Services
Imports Brinofen.Core.Services.Interfaces
Imports Brinofen.Data.Core
Imports Brinofen.Data
Imports Brinofen.Exceptions
Imports Brinofen.Forecasting.BusinessObjects
Imports Brinofen.Services.Interfaces
Imports Brinofen.Utility
Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.MxCustomisation
Imports Brinofen.Services.Core
Imports Brinofen.BusinessObjects.Core
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

''' <summary>
''' Contains method that relate to both the TransactionSalesOrder and TransactionSalesOrderDetail classes.  
''' These methods should not be added to the TransactionSalesOrderDetail class.
''' </summary>
Public Class TransactionSalesOrderDetailService
    Private Shared _forecastingService As IForecastingService
    ''' <summary>
    ''' Resolves the forecasting service from the IoC container on every access; the property itself
    ''' keeps nothing between calls.
    ''' </summary>
    Private Shared ReadOnly Property ForecastingService() As IForecastingService
        Get
            Return IoC.Resolve(Of IForecastingService)()
        End Get
    End Property
    Private Shared ReadOnly Property CurrentItemLevel() As ItemLevel
        Get
            ' Reads the integer setting for entity 0 and casts it to ItemLevel.
            ' InsertStandardOrder uses it to choose a query, and a value matching neither of its
            ' cases makes that method return -1.
            Return CType(ConfigurationService.GetConfigurationInteger(ConfigurationEnum.InventoryItemTransaction, 0L), ItemLevel)
        End Get
    End Property

    ''' <summary>
    ''' Returns True when no ordering forecast setting exists for the entity. Otherwise it copies
    ''' the setting's UseOriginal flag and its forecast entry ID into the ByRef argument.
    ''' </summary>
    Private Shared Function UseBuiltInProjection(ByVal entityID As Long, ByRef forecastEntryID As Long) As Boolean
        Dim useOriginal As Boolean = True

        Dim forecastSettings = ForecastService.GetModuleForecastSetting(entityID, ForecastService.ForecastModuleIdEnum.Ordering)

        ' With no setting, forecastEntryID keeps whatever value the caller passed in.
        If Not forecastSettings Is Nothing Then
            forecastEntryID = forecastSettings.ForecastEntryId
            useOriginal = forecastSettings.UseOriginal
        End If

        Return useOriginal
    End Function

    ''' <summary>
    ''' Using a number of methods, creates the projected order and automatically selects the item.
    ''' </summary>
    Public Shared Function ListAutoSelectOrder(ByVal entityID As Long, ByVal dayOfOrder As Date, ByVal startDate As Date, ByVal endDate As Date, ByVal vendorID As Long, ByVal tX_Num As Long, ByVal orderClassID As Integer, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As List(Of ForecastedOrderItem)
        ' Dates are cut to midnight so that every range below covers whole days. dayOfOrder, not
        ' startDate, is what the three helpers below receive as the start of their range.
        startDate = startDate.Date
        endDate = endDate.Date

        Dim orderItems As New List(Of ForecastedOrderItem)
        ' The candidate items are loaded once for this vendor, order class and end date, and then
        ' split into three groups by auto order type.
        Dim items As SimpleOrderItemList = VendorEntityItemService.ListForForecastedOrder(entityID, vendorID, orderClassID, endDate, transaction)

        Dim buildToItems As New SimpleOrderItemList
        Dim standingItems As New SimpleOrderItemList
        Dim otherItems As New SimpleOrderItemList

        For Each item In items
            ' An item with no auto order type is set to 0 on the item itself, so the .Value read
            ' below cannot throw, and the item is then routed by that value.
            If Not item.AutoOrderTypeID.HasValue Then
                item.AutoOrderTypeID = 0
            End If
            ' AutoUpTo and AutoChoice items go through the per-1000 sales projection, and
            ' UpToBuildToLevel items through their build-to level. Every other item goes through
            ' item projections, with its own entity-item type chosen per item.
            Select Case item.AutoOrderTypeID.Value
                Case OrderType.OrderTypes.AutoUpTo, OrderType.OrderTypes.AutoChoice
                    standingItems.Add(item)
                Case OrderType.OrderTypes.UpToBuildToLevel
                    buildToItems.Add(item)
                Case Else
                    otherItems.Add(item)
            End Select
        Next

        ' Results are joined in order: build-to lines first, then up-to lines, then projected
        ' lines. None of these calls writes to the order tables; the caller must pass the list to
        ' InsertForecastedOrderItems to store it.
        orderItems.AddRange(InsertBuildToLevelOrderForItemList(entityID, dayOfOrder, endDate, vendorID, tX_Num, orderClassID, buildToItems, transaction))
        orderItems.AddRange(InsertUPTOrderForItemList(entityID, dayOfOrder, endDate, vendorID, tX_Num, orderClassID, standingItems, transaction))
        ' Passing True makes each item's entity-item auto order type replace Projected, so items
        ' typed AutoMinMax get the min/max calculation.
        orderItems.AddRange(InsertProjectedOrderWithCubeDataForItemList(OrderType.OrderTypes.Projected, True, entityID, dayOfOrder, endDate, vendorID, tX_Num, orderClassID, otherItems, transaction))
        Return orderItems
    End Function

    ''' <summary>
    ''' Applies the build-to-level calculation to every item the vendor can supply for this order
    ''' class, whatever their auto order type.
    ''' </summary>
    Public Shared Function ListBuildToLevelOrder( _
                ByVal entityID As Long, _
                ByVal startDate As Date, _
                ByVal endDate As Date, _
                ByVal vendorID As Long, _
                ByVal tX_Num As Long, _
                ByVal orderClassID As Integer, _
                Optional ByVal transaction As SqlTransaction = Nothing) As List(Of ForecastedOrderItem)

        startDate = startDate.Date
        endDate = endDate.Date
        Dim items As SimpleOrderItemList = VendorEntityItemService.ListForForecastedOrder(entityID, vendorID, orderClassID, endDate, transaction)

        ' Here startDate, after truncation, is the start of the range handed to the safety stock
        ' calculation.
        Return InsertBuildToLevelOrderForItemList(entityID, startDate, endDate, vendorID, tX_Num, orderClassID, items, transaction)
    End Function

    ''' <summary>
    ''' Inserts a projected order through a single query and then rounds every line of tx_Num up to
    ''' whole purchase units. It returns the query's result, or -1 when the policy swallows an
    ''' error.
    ''' </summary>
    Public Shared Function InsertProjectedOrder( _
        ByVal templateType As OrderType.OrderTypes, _
        ByVal entityID As Long, _
        ByVal dayOfOrder As Date, _
        ByVal startDate As Date, _
        ByVal endDate As Date, _
        ByVal vendorID As Long, _
        ByVal tx_Num As Long, _
        ByVal orderClassID As Integer, _
        ByVal useItemDescription As Boolean, _
        Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer

        Dim result = -1
        Try
            result = TransactionSalesOrderDetailData.qryMMSTransactionSalesOrderDetail_InsertProjectedOrder(entityID, dayOfOrder, startDate, endDate, vendorID, tx_Num, orderClassID, useItemDescription, transaction, 0, False)
            ' The conversion reads back every line stored under tx_Num. It must run after the
            ' insert and inside the same transaction so that it sees the new rows.
            ConvertOrderQuantityFromInventoryUnitToPurchaseUnit(tx_Num, transaction)

        Catch ex As Exception
            ' HandleException returns True when the policy asks for a rethrow. Otherwise the error
            ' is swallowed and result keeps -1.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result

    End Function

    ''' <summary>
    ''' Wraps ForecastOrderWithCubeData with the exception policy. dayOfOrder is passed on as the
    ''' start of the projection range.
    ''' </summary>
    Public Shared Function ListProjectedOrderWithCubeData(ByVal templateType As OrderType.OrderTypes, _
        ByVal entityID As Long, ByVal dayOfOrder As Date, ByVal startDate As Date, ByVal endDate As Date, ByVal vendorID As Long, ByVal tx_Num As Long, ByVal orderClassID As Integer, ByVal useItemDescription As Boolean, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As List(Of ForecastedOrderItem)
        Dim result As List(Of ForecastedOrderItem)

        Try
            result = ForecastOrderWithCubeData(templateType, entityID, dayOfOrder, endDate, vendorID, tx_Num, orderClassID, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
            ' When the policy swallows the error, callers receive Nothing rather than an empty
            ' list and must check for it.
            result = Nothing
        End Try

        Return result
    End Function

    ''' <summary>
    ''' This method lists items which will appear on the sales order.  It does not go to the MMS Transaction sales order detail table.
    ''' </summary>
    ''' <remarks>
    ''' List items for forecasted order
    '''     For up to level items
    '''     Get forecast for the original order
    '''     Adjust for onhand
    '''     Adjust up for safety stock
    '''     Adjust down for on order
    '''     Extend the number to the vendor entity item to get suggested qty
    ''' </remarks>
    Public Shared Function ListUPTOrder(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal vendorID As Long, ByVal tx_Num As Long, ByVal orderClassID As Integer, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As List(Of ForecastedOrderItem)

        ' Loads all of the vendor's items for the order class and applies the up-to calculation to
        ' every one of them, without filtering by auto order type.
        Return InsertUPTOrderForItemList(entityID, startDate, endDate, vendorID, tx_Num, orderClassID, VendorEntityItemService.ListForForecastedOrder(entityID, vendorID, orderClassID, endDate, transaction))
    End Function

    Private Shared Function InsertUPTOrderForItemList(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal vendorID As Long, ByVal tx_Num As Long, ByVal orderClassID As Integer, ByVal itemList As SimpleOrderItemList, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As List(Of ForecastedOrderItem)
        ' Returns early with an empty list, so the forecasting service is not called when there
        ' are no items.
        If itemList Is Nothing OrElse itemList.Count = 0 Then
            Return New List(Of ForecastedOrderItem)
        End If

        ' One total-sales projection is fetched for the whole entity, not one per item. The range
        ' ends the day before endDate, so endDate itself is excluded.
        Dim orderProjection As SalesProjection = ForecastingService.GetSalesSummaryProjectionPerDateRange(entityID, startDate.Date, endDate.Date.AddDays(-1), ForecastFilterFunction.Average, ForecastMeasures.TotalSales)
        Dim recordedOrderQty As Double
        Dim forecastedOrderItems As New List(Of ForecastedOrderItem)


        For Each item In itemList
            ' The projected sales amount is scaled per 1000 and multiplied by the item's UPTQty.
            ' For example, an AdjustedForecastAmount of 25000 and a UPTQty of 0.4 give 25 × 0.4 =
            ' 10 inventory units before stock adjustments.
            recordedOrderQty = CDbl(Decimal.Divide(orderProjection.AdjustedForecastAmount, 1000)) * item.UPTQty
            ' That quantity then goes through the same on-hand, back-order and safety stock
            ' adjustments as a projected item.
            forecastedOrderItems.AddRange(ForecastItemInOrder(entityID, startDate, endDate, vendorID, tx_Num, orderClassID, item.ItemID, recordedOrderQty, item, transaction))
        Next
        Return forecastedOrderItems
    End Function

    ''' <summary>
    ''' Rewrites each detail line of the transaction so that its ordered quantity becomes a whole
    ''' number of purchase units. It also records that value as the line's original order quantity.
    ''' </summary>
    Private Shared Sub ConvertOrderQuantityFromInventoryUnitToPurchaseUnit(ByVal tx_Num As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing)
        Dim ivQty As Double = 0
        Dim puQty As Double = 0
        Dim list As TransactionSalesOrderDetailList = GetByTransAction_Num(tx_Num, transaction)

        For Each item In list
            ' fOrdered_qty is treated as being in the inventory unit sIVUnit_cd and converted to
            ' the sell unit sSellUnit_cd.
            AdjustAndConvertOrderedQty(item.sIVUnit_cd, item.sSellUnit_cd, item.fOrdered_qty, puQty, ivQty, transaction)
            ' The rounded purchase quantity is written as both the line quantity and puQty. ivQty
            ' is the inventory amount that rounded quantity represents, and the purchase rate is
            ' fixed at 1.
            Update(item.TransactionSalesOrderDetailID, item.sDescription, puQty, item.mUnitPrice_amt, item.iTaxableFlag, ivQty, puQty, item.fConversionRate, 1, transaction)
            ' The original order quantity is set to the rounded purchase quantity, so later edits
            ' can be compared against the quantity that was generated.
            SetOriginalOrderQty(item.TransactionSalesOrderDetailID, puQty, transaction)
        Next
    End Sub

    ''' <summary>
    ''' Converts an inventory-unit quantity to purchase units, rounds up to a whole purchase unit,
    ''' and converts back. For example, 30 each in cases of 12 gives 2.5, which rounds to 3 cases,
    ''' or 36 each.
    ''' </summary>
    Private Shared Sub AdjustAndConvertOrderedQty(ByVal inventoryunit As String, ByVal purchaseunit As String, ByVal orderedQty As Double, ByRef puQty As Double, ByRef ivQty As Double, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing)
        ' Both ByRef outputs are reset first, so a caller's old values cannot survive if a
        ' conversion throws.
        puQty = 0
        ivQty = 0
        puQty = UnitService.ConvertQuantity(inventoryunit, purchaseunit, orderedQty, transaction)
        ' Math.Ceiling rounds toward positive infinity: 2.01 becomes 3, while a negative value
        ' such as -2.5 becomes -2.
        puQty = Math.Ceiling(puQty)
        ' ivQty comes from the rounded purchase quantity, so for a positive order it is at least
        ' the ordered inventory quantity.
        ivQty = UnitService.ConvertQuantity(purchaseunit, inventoryunit, puQty, transaction)
    End Sub

    ''' <summary>
    ''' This method creates the standard order which will appear on the sales order.  It creates entries in the MMS TransactionSalesOrderDetail and Transaction tables.  
    ''' </summary>
    ''' <remarks>
    ''' Get the standard order for the item
    ''' Insert the items and standard order quantities into the MMSTransactionSalesOrderDetail table
    ''' </remarks>
    Public Shared Function InsertStandardOrder(ByVal tX_Num As Long, _
                                               ByVal entityID As Long, _
                                               ByVal vendorID As Long, _
                                               ByVal standardOrderID As Long, _
                                               ByVal orderClassID As Integer, _
                                               ByVal UseItemDescription As Boolean, _
                                               Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        ' Stays -1 when CurrentItemLevel matches neither case or when the policy swallows an
        ' error.
        Dim result As Integer = -1
        Try
            ' The item-level setting is read from configuration on every call, so a change takes
            ' effect without a restart of this class.
            Select Case CurrentItemLevel
                Case ItemLevel.InventoryItem
                    result = TransactionSalesOrderDetailData.qryMMSTransactionSalesOrderDetail_InsertStandardOrder(tX_Num,
                                                                entityID, vendorID, standardOrderID, orderClassID, UseItemDescription, transaction, 0, False)

                ' The vendor-entity-item level uses its own query, which takes the same arguments
                ' as the inventory-item query.
                Case ItemLevel.VendorEntityItem
                    result = TransactionSalesOrderDetailData.qryMMSTransactionSalesOrderDetail_InsertStandardOrderVendorEntityItem(tX_Num,
                                                                entityID, vendorID, standardOrderID, orderClassID, UseItemDescription, transaction, 0, False)
            End Select
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Deletes items from a sales order which have a zero quantity.
    ''' </summary>
    ''' <param name="id">Deletes allrows in the MMSTransactionSalesOrderDetail table with this MMSTransaction_num.</param>
    Public Shared Function DeleteZeroQty(ByVal id As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1

        Try
            ' The query is keyed on the transaction number passed as id and returns its own result
            ' code.
            result = TransactionSalesOrderDetailData.qryMMSTransactionSalesOrderDetail_DeleteZeroQty_Num(id, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    Public Shared Function ListVendorsInSalesOrder(ByVal tX_num As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As TransactionSalesOrderDetailList
        Dim list As TransactionSalesOrderDetailList = Nothing
        Try
            ' The reader is consumed into the list inside the Using block, so it is closed before
            ' the list is returned.
            Using reader = TransactionSalesOrderDetailData.qryMMSTransactionSalesOrderDetail_ListVendorsInSalesOrder_Reader( _
                tX_num, transaction)
                list = New TransactionSalesOrderDetailList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return list
    End Function

    ''' <summary>
    ''' Inserts a 'handmade' sales order into MMSTransactionSalesOrderDetail table where onhand, onorder and suggested quantity = 0.  
    ''' </summary>
    Public Shared Function InsertEasyOrder(ByVal tX_Num As Long, ByVal entityID As Long, ByVal orderClassID As Integer, ByVal useItemDescription As Boolean, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1

        Try
            result = TransactionSalesOrderDetailData.qryMMSTransactionSalesOrderDetail_InsertEasyOrder(tX_Num, entityID, orderClassID, useItemDescription, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Same as InsertEasyOrder, but the query is also restricted to vendorID. No unit conversion
    ''' follows.
    ''' </summary>
    Public Shared Function InsertEasyOrderBySupplier(ByVal tX_Num As Long, ByVal entityID As Long, ByVal orderClassID As Integer, ByVal vendorID As Long, ByVal useItemDescription As Boolean, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1

        Try
            result = TransactionSalesOrderDetailData.qryMMSTransactionSalesOrderDetail_InsertEasyOrderBySupplier(tX_Num, entityID, orderClassID, vendorID, useItemDescription, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function


    Public Shared Function InsertSuggestedOrderBySupplier(ByVal tX_Num As Long, ByVal entityID As Long, ByVal orderClassID As Integer, ByVal vendorID As Long, ByVal useItemDescription As Boolean, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1

        Try
            ' The query takes entityID and vendorID before tX_Num, which is not the order of this
            ' method's own parameters.
            result = TransactionSalesOrderDetailData.qryMMSTransactionSalesOrderDetail_InsertSuggestedOrderBySupplier(entityID, vendorID, tX_Num, orderClassID, useItemDescription, transaction, 0, False)
            ' Rounds every line of the transaction, new or old, up to whole purchase units.
            ConvertOrderQuantityFromInventoryUnitToPurchaseUnit(tX_Num, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function


    ''' <summary>
    ''' Lead time, order frequency and days in month are handed to the query unchanged; the quantity
    ''' arithmetic happens there.
    ''' </summary>
    Public Shared Function InsertSuggestedOrderByLeadTimeBySupplier(ByVal tX_Num As Long, ByVal entityID As Long, ByVal orderClassID As Integer, ByVal vendorID As Long, ByVal startDate As Date, ByVal endDate As Date, _
                                                                    ByVal daysInMonth As Integer, ByVal leadTime As Integer, ByVal orderFreq As Integer, ByVal useItemDescription As Boolean, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1

        Try
            result = TransactionSalesOrderDetailData.qryMMSTransactionSalesOrderDetail_InsertSuggestedOrderByLeadTimeBySupplier(entityID, vendorID, tX_Num, orderClassID, startDate, endDate, daysInMonth, leadTime, orderFreq, useItemDescription, transaction, 0, False)
            ' As with the other suggested-order insert, the lines are converted to purchase units
            ' after the query.
            ConvertOrderQuantityFromInventoryUnitToPurchaseUnit(tX_Num, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function


    ''' <summary>
    ''' Gets a list of items in a sales order which have not yet been processed to the purchase order.  
    ''' </summary>
    ''' <param name="tX_num">The MMSTransaction_num against which to look for unprocessed items.</param>
    ''' <param name="orderCategoryID">The Order category for the items - Restaurant or Bar.</param>
    ''' <param name="SortByDescription">When Sorting on the datagrid is by description, need to qualify description properly to the column.</param>
    Public Shared Function ListForDisplay(ByVal tX_num As Long, ByVal orderCategoryID As Integer, ByVal SortByDescription As Boolean, ByVal entityId As Long, ByVal sortBy As String, ByVal sortOrderby As SortOrderService.SortDirection) As UnProcessedOrderDetailList

        Dim list As UnProcessedOrderDetailList = GetUnProcessOrderDetails(tX_num, orderCategoryID, SortByDescription, entityId)

        If String.IsNullOrEmpty(sortBy) Then
            If list.Count > 0 Then
                ' The saved order is looked up for the first row's VendorID only, so a list
                ' spanning several vendors is sorted by that vendor's order.
                SortOrderService.SortEntityBaseList(Of UnProcessedOrderDetail)(list, list(0).VendorID, entityId)
            End If
        Else
            If list.Count > 0 Then
                SortOrderService.SortListByProperty(Of UnProcessedOrderDetail)(list, sortBy, sortOrderby, "Description")
            End If
        End If
        Return list
    End Function


    Public Shared Function GetUnProcessOrderDetails(ByVal tX_num As Long, ByVal orderCategoryID As Integer, ByVal SortByDescription As Boolean, ByVal entityId As Long) As UnProcessedOrderDetailList
        Dim list As UnProcessedOrderDetailList = Nothing
        ' The two entity settings are read before the query and passed into it, so package support
        ' and vendor order preference shape the rows the query returns.
        Dim IsPackageOrderSupportEnabled As Boolean = ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.PackageOrderSupport, entityId)
        Dim VendorOrderByPreference As Short = CShort(ConfigurationService.GetConfigurationInteger(ConfigurationEnum.VendorOrderByPreference, entityId))
        Try
            ' A Nothing transaction is passed, so this read always runs outside any caller
            ' transaction.
            Using reader = TransactionSalesOrderDetailData.qryMMSTransactionSalesOrderDetail_ListForDisplay_Reader(tX_num, _
                                                                                                                 orderCategoryID, _
                                                                                                                 SortByDescription, _
                                                                                                                 IsPackageOrderSupportEnabled, _
                                                                                                                 VendorOrderByPreference, _
                                                                                                                 Nothing)
                list = New UnProcessedOrderDetailList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return list
    End Function

    ''' <summary>
    ''' Returns every detail line of the transaction.
    ''' ConvertOrderQuantityFromInventoryUnitToPurchaseUnit relies on it, which is why it accepts
    ''' the caller's transaction.
    ''' </summary>
    Public Shared Function GetByTransAction_Num(ByVal tX_num As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As TransactionSalesOrderDetailList
        Dim list As TransactionSalesOrderDetailList = Nothing
        Try
            Using reader = TransactionSalesOrderDetailData.qryMMSTransactionSalesOrderDetail_ListByTX_Num_Reader(tX_num, transaction)
                list = New TransactionSalesOrderDetailList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return list
    End Function

    ''' <summary>
    ''' Reshapes the sales order lines into a dataset for the pickup items grid. It copies matching
    ''' values into a cloned table with five extra columns and swaps that table in for the original.
    ''' </summary>
    Public Shared Function GetByTransActionNumAsTransactionSupplyOrderDataSet(ByVal tX_num As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As DataSet
        Dim dataSet As DataSet = Nothing
        Try
            dataSet = TransactionSalesOrderDetailData.qryMMSTransactionSalesOrderDetail_ListByTX_Num(tX_num, "table0", Nothing, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' The reshaping happens only when ServicesUtility.DataSetValid accepts the result;
        ' otherwise the function returns Nothing.
        If ServicesUtility.DataSetValid(dataSet) Then

            Dim transactionSupplyOrderList As New TransactionSupplyOrderList(dataSet.Tables(0))
            Dim pickupTable As DataTable
            ' Clone copies the schema and table name but no rows.
            pickupTable = dataSet.Tables(0).Clone
            'Add an additional columns needed for the pickup items grid
            pickupTable.Columns.Add("AddedOnReceive")
            pickupTable.Columns.Add("CapturedReturnQty")
            pickupTable.Columns.Add("DisplayReceiveUnit")
            pickupTable.Columns.Add("ReceiveUnit")
            pickupTable.Columns.Add("TransactionSupplyOrderDetailID")

            ' index pairs each supply item with the source row at the same position, so the list
            ' must hold exactly one item per row, in the same order.
            Dim index As Integer = 0
            For Each supplyItem As TransactionSupplyOrder In transactionSupplyOrderList
                Dim newRow As DataRow = pickupTable.NewRow

                For Each column As DataColumn In pickupTable.Columns
                    ' Only columns whose names appear as keys in Items are copied; the rest stay
                    ' DBNull until set below.
                    If supplyItem.Items.ContainsKey(column.ColumnName) Then
                        newRow(column.ColumnName) = supplyItem.Items(column.ColumnName)
                    End If
                Next

                newRow("AddedOnReceive") = False
                newRow("CapturedReturnQty") = 0
                ' Both receive-unit columns start as the line's order unit sUnit_cd.
                newRow("DisplayReceiveUnit") = supplyItem.Items("sUnit_cd")
                newRow("ReceiveUnit") = supplyItem.Items("sUnit_cd")
                ' The sales order detail ID of the matching source row becomes the supply order
                ' detail ID.
                newRow("TransactionSupplyOrderDetailID") = dataSet.Tables(0).Rows(index).Item("TransactionSalesOrderDetailID")

                pickupTable.Rows.Add(newRow)
                index += 1
            Next

            ' After the original table is removed, the pickup table is appended after any tables
            ' that remain. It becomes Tables(0) only when the query returned a single table.
            dataSet.Tables.RemoveAt(0)
            dataSet.Tables.Add(pickupTable)

            GetByTransActionNumAsTransactionSupplyOrderDataSet = dataSet
        Else
            GetByTransActionNumAsTransactionSupplyOrderDataSet = Nothing
        End If
    End Function

    ''' <summary>
    ''' Passes every value straight to the update query. The purchase-unit conversion calls this
    ''' with puRate 1 and the line's existing conversion rate.
    ''' </summary>
    Public Shared Function Update(ByVal TransactionSalesOrderDetailID As Long, ByVal description As String, ByVal quantity As Double, ByVal price As Decimal, ByVal taxable As Integer, ByVal ivQty As Double, ByVal puQty As Double, _
                                  ByVal ivRate As Double, ByVal puRate As Double, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1

        Try
            result = TransactionSalesOrderDetailData.qryMMSTransactionSalesOrderDetail_UpdateNew(TransactionSalesOrderDetailID, description, quantity, price, taxable, ivQty, puQty, ivRate, puRate, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    Public Shared Function CheckItemExists(ByVal id As Long, ByVal vendorCode As String, ByVal itemID As Long) As Integer
        Dim result As Integer

        Try
            ' On a swallowed error the function returns 0, the default for an Integer.
            result = TransactionSalesOrderDetailData.qryMMSTransactionSalesOrderDetail_CheckItemExists_Scalar(id, vendorCode, itemID, Nothing)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    Public Shared Function InsertByVendorEntityItemID(ByVal tX_Num As Long, ByVal entityID As Long, ByVal vendorEntityItemID As Long, ByVal purchaseQty As Double, ByVal purchasePrice As Double, _
                                ByVal purchaseUnit As String, ByVal taxableFlag As Integer, ByVal useOriginalOrderQty As Boolean, ByVal useSortOrder As Boolean, ByVal usage As Double, ByVal safetyStock As Double, _
                                ByVal onHandQty As Double, ByVal onOrderQty As Double, ByVal suggestedQty As Double, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        ' A nonzero customisation value sets the flag passed to the query. The lookup runs once
        ' per inserted line, so InsertForecastedOrderItems makes one lookup per item.
        Dim isMxUSD329Enabled As Boolean = (CustomisationService.GetCustomisation(CustomisationFunction.PurchaseOrderLongDescriptionFromVendorItem, entityID, Nothing) <> 0)
        Dim result As Integer
        Try
            ' Usage, safety stock, on-hand, on-order and suggested quantities are stored as given;
            ' no unit conversion happens here.
            result = TransactionSalesOrderDetailData.qryMMSTransactionSalesOrderDetail_InsertByVendorEntityItemID(tX_Num, entityID, vendorEntityItemID, purchaseQty, purchasePrice, purchaseUnit, taxableFlag, useOriginalOrderQty, useSortOrder, isMxUSD329Enabled, usage, safetyStock, onHandQty, onOrderQty, suggestedQty, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    Public Shared Function InsertByItemID(ByVal tX_Num As Long, ByVal entityID As Long, ByVal itemID As Long, ByVal vendorID As Long, ByVal purchaseQty As Double, ByVal purchasePrice As Double, _
                                ByVal purchaseUnit As String, ByVal taxableFlag As Integer, ByVal onHandQty As Double, ByVal onOrderQty As Double, ByVal suggestedQty As Double) As Integer
        Dim result As Integer
        Try
            ' Always runs outside a transaction, because Nothing is passed for it.
            result = TransactionSalesOrderDetailData.qryMMSTransactionSalesOrderDetail_InsertByItemID(tX_Num, entityID, itemID, vendorID, purchaseQty, purchasePrice, purchaseUnit, taxableFlag, onHandQty, onOrderQty, suggestedQty, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    Public Shared Function SetOriginalOrderQty(ByVal id As Long, ByVal qty As Double, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1
        Try
            ' Records qty as the line's original order quantity; id is a detail line ID, not a
            ' transaction number.
            result = TransactionSalesOrderDetailData.qryMMSTransactionSalesOrderDetail_SetOriginalOrderQty(id, qty, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function


    Public Shared Function GetBackOrderForItem(ByVal entityID As Long, ByVal itemID As Long, ByVal startDate As Date, ByVal endDate As Date, ByRef quantity As Double, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1
        Try
            ' The query fills the ByRef quantity with the back order for the item and date range.
            ' The return value is the query's own result, or -1 on a swallowed error.
            result = TransactionSalesOrderDetailData.qryMMSTransactionSalesOrderDetail_GetBackOrderForItem(entityID, itemID, startDate, endDate, quantity, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function
    Public Shared Function ForecastOrderWithCubeData(ByVal templateType As OrderType.OrderTypes, _
                                          ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal vendorID As Long, ByVal tX_Num As Long, ByVal orderClassID As Integer, ByVal transaction As SqlClient.SqlTransaction) As List(Of ForecastedOrderItem)

        ' Loads all of the vendor's items for the order class and passes False, so templateType
        ' applies to every item instead of each item's own type.
        Return InsertProjectedOrderWithCubeDataForItemList(templateType, False, entityID, startDate, endDate, vendorID, tX_Num, orderClassID, VendorEntityItemService.ListForForecastedOrder(entityID, vendorID, orderClassID, endDate, transaction), transaction)

    End Function

    ''' <summary>
    ''' Matches per-item sales projections back to the order items and sends each item to either the
    ''' min/max calculation or the plain calculation.
    ''' </summary>
    Private Shared Function InsertProjectedOrderWithCubeDataForItemList(ByVal templateType As OrderType.OrderTypes, _
                                                                        ByVal useEntityItemAutoOrderType As Boolean, _
                                                                        ByVal entityID As Long, ByVal startDate As Date, _
                                                                        ByVal endDate As Date, ByVal vendorID As Long, _
                                                                        ByVal tX_Num As Long, ByVal orderClassID As Integer, _
                                                                        ByVal itemList As SimpleOrderItemList, _
                                                                        ByVal transaction As SqlClient.SqlTransaction) As List(Of ForecastedOrderItem)
        Dim forecastedOrderItems As New List(Of ForecastedOrderItem)
        If itemList Is Nothing OrElse itemList.Count = 0 Then
            Return forecastedOrderItems
        End If
        ' The range ends the day before endDate, so endDate itself is excluded from the
        ' projection.
        startDate = startDate.Date
        endDate = endDate.Date

        ' One call fetches averaged sales projections for the whole item list at once.
        Dim projections = ForecastingService.GetItemProjectionsPerDateRange(entityID, startDate, endDate.AddDays(-1), itemList, ForecastFilterFunction.Average, ForecastMeasures.Sales)

        For Each proj In projections
            ' A projection matches an item by its own ItemID or by its stockroom parent ID, with 0
            ' standing in when there is no parent. FirstOrDefault means that when several children
            ' share a parent, only the first receives that projection.
            Dim item = itemList.FirstOrDefault(Function(i) i.ItemID = proj.ItemID Or CType(IIf(Not i.StockroomParentItemId.HasValue, 0, i.StockroomParentItemId), Long) = proj.ItemID)
            If useEntityItemAutoOrderType Then
                ' One entity-item lookup per projection. An item with no auto order type is
                ' treated as AutoProjected.
                Dim entityItem = EntityItemService.GetByEntityIDItemID_Reader(entityID, item.ItemID, transaction)
                templateType = If(entityItem.AutoOrderTypeID.HasValue, entityItem.AutoOrderTypeID.Value, OrderType.OrderTypes.AutoProjected)
            End If

            ' Only AutoMinMax uses the min/max calculation; every other type, AutoProjected
            ' included, uses ForecastItemInOrder.
            If templateType = OrderType.OrderTypes.AutoMinMax Then
                forecastedOrderItems.AddRange(ForecastItemInOrderWithMinMaxLevel(entityID, startDate, endDate, vendorID, tX_Num, orderClassID, item.ItemID, proj.AdjustedForecastQuantity, item, transaction))
            Else
                forecastedOrderItems.AddRange(ForecastItemInOrder(entityID, startDate, endDate, vendorID, tX_Num, orderClassID, item.ItemID, proj.AdjustedForecastQuantity, item, transaction))
            End If
        Next
        Return forecastedOrderItems
    End Function

    ''' <summary>
    ''' Builds a zero-quantity projection for every item the vendor can supply, in the same shape as
    ''' the projections returned by the forecasting service.
    ''' </summary>
    Private Shared Function CreateTestProjectionWithOutCube(ByVal entityID As Long, ByVal vendorID As Long, _
                                          ByVal orderClassID As Integer, ByVal endDate As Date, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As SalesProjectionList
        Dim projectionatEndDate As New SalesProjectionList
        Dim items As SimpleOrderItemList = VendorEntityItemService.ListForForecastedOrder(entityID, vendorID, orderClassID, endDate, transaction)
        Dim item As SalesProjection

        For Each ProjectionItem In items
            item = New SalesProjection
            item.ItemID = ProjectionItem.ItemID
            item.AdjustedForecastQuantity = 0
            projectionatEndDate.Add(item)
        Next
        Return projectionatEndDate
    End Function

    ''' <summary>
    ''' Works out safety stock in inventory units. Day: original 70 over 7 days with a number of 2
    ''' gives 70 / 7 × 2 = 20. Percent: 70 × 0.1 = 7, so the number is a fraction, not a whole
    ''' percent. Units: the number itself.
    ''' </summary>
    Private Shared Function GetSafetyStock(ByVal originalQuantity As Double, _
                                            ByVal safetyStockUnit As Integer, _
                                            ByVal safetyStockNumber As Double, _
                                            ByVal startDate As Date, _
                                            ByVal endDate As Date) As Double

        Dim safetyStock As Double = 0

        Select Case safetyStockUnit
            Case SafetyStockUnitEnum.Day
                Dim delta As TimeSpan = endDate.Date - startDate.Date
                Dim dayCount As Double = delta.TotalDays

                ' When start and end fall on the same date, the day count is 0 and safety stock
                ' stays 0 instead of dividing by zero.
                If dayCount <> 0 Then
                    safetyStock = originalQuantity / dayCount * safetyStockNumber
                End If
            Case SafetyStockUnitEnum.Percent
                safetyStock = originalQuantity * safetyStockNumber
            Case SafetyStockUnitEnum.Units
                safetyStock = safetyStockNumber
            ' An unknown unit gives no safety stock.
            Case Else
                safetyStock = 0
        End Select

        Return safetyStock
    End Function

    ''' <summary>
    ''' Net need = forecast − on hand − back order + safety stock. For example, 50 − 20 − 5 + 10 =
    ''' 35. A negative result is not clamped here; AddForecastItemToOrder then sets the purchase
    ''' quantity to 0.
    ''' </summary>
    Private Shared Function ForecastItemInOrder(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date, _
                                                ByVal vendorID As Long, ByVal tX_Num As Long, ByVal orderClassID As Integer, _
                                                ByVal itemId As Long, ByVal adjustedForecastQuantity As Double, _
                                                ByVal i As SimpleOrderItem, ByVal transaction As SqlClient.SqlTransaction) As List(Of ForecastedOrderItem)
        Dim originalQuantity As Double = adjustedForecastQuantity
        Dim onHand As Double = i.fOnHand_qty
        ' When UseNegativeOnHand is on, negative on-hand stock counts as 0, so it cannot raise the
        ' order quantity.
        If ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.UseNegativeOnHand, entityID) Then
            If onHand < 0 Then
                onHand = 0
            End If
        End If

        adjustedForecastQuantity = adjustedForecastQuantity - onHand

        ' Double.MinValue stays as the stored safety stock whenever safety stock is disabled.
        Dim safetyStock As Double = Double.MinValue

        adjustedForecastQuantity = adjustedForecastQuantity - i.BackOrder_qty
        If ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.EnableSafetyStock, entityID) Then
            ' Safety stock is based on the original forecast quantity, not on the net need after
            ' stock adjustments.
            safetyStock = GetSafetyStock(originalQuantity, i.SafetyStockUnit, i.SafetyStockNumber, startDate, endDate)
            adjustedForecastQuantity += safetyStock
        End If

        Return AddForecastItemToOrder(tX_Num, entityID, vendorID, itemId, i, adjustedForecastQuantity, originalQuantity, safetyStock, transaction)
    End Function

    ''' <summary>
    ''' Uses each item's build-to level as its forecast quantity and then applies the usual stock
    ''' adjustments.
    ''' </summary>
    Private Shared Function InsertBuildToLevelOrderForItemList(ByVal entityID As Long, ByVal startDate As Date, _
                                                                ByVal endDate As Date, ByVal vendorID As Long, ByVal tX_Num As Long, _
                                                                ByVal orderClassID As Integer, ByVal itemList As SimpleOrderItemList, _
                                                                ByVal transaction As SqlClient.SqlTransaction) As List(Of ForecastedOrderItem)
        Dim forecastedOrderItems As New List(Of ForecastedOrderItem)
        Dim qty As Double

        For Each item In itemList
            ' Double.MinValue marks an unset build-to level, which is treated as 0.
            If item.BuildToLevel_qty = Double.MinValue Then
                qty = 0
            Else
                qty = item.BuildToLevel_qty
            End If

            forecastedOrderItems.AddRange( _
                ForecastItemInOrder(entityID, startDate, endDate, vendorID, tX_Num, orderClassID, item.ItemID, qty, item, transaction))
        Next

        Return forecastedOrderItems
    End Function

    ''' <summary>
    ''' Need = Min − (on hand + back order − forecast), floored at 0, then safety stock added, then
    ''' capped at Max. For example, Min 40, on hand 30, back order 10 and forecast 25 give 25;
    ''' safety 5 makes 30, and Max 28 caps it at 28.
    ''' </summary>
    Private Shared Function ForecastItemInOrderWithMinMaxLevel(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date, _
                                                ByVal vendorID As Long, ByVal tX_Num As Long, ByVal orderClassID As Integer, _
                                                ByVal itemId As Long, ByVal adjustedForecastQuantity As Double, _
                                                ByVal i As SimpleOrderItem, ByVal transaction As SqlClient.SqlTransaction) As List(Of ForecastedOrderItem)


        Dim safetyStock As Double = Double.MinValue
        Dim originalQuantity As Double = adjustedForecastQuantity

        ' Unset levels, marked by Double.MinValue, are set to 0 on the item object itself, so the
        ' change is visible to anything else holding that item.
        If i.MinLevel_qty = Double.MinValue Then
            i.MinLevel_qty = 0
        End If

        If i.MaxLevel_qty = Double.MinValue Then
            i.MaxLevel_qty = 0
        End If

        Dim onhand As Double = i.fOnHand_qty
        If ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.UseNegativeOnHand, entityID) Then
            If onhand < 0 Then
                onhand = 0
            End If
        End If

        Dim forecastedQty = i.MinLevel_qty - ((onhand + i.BackOrder_qty) - adjustedForecastQuantity)

        ' A negative need is floored to 0 before safety stock is added, so safety stock alone can
        ' still produce an order.
        If forecastedQty < 0 Then
            forecastedQty = 0
        End If

        adjustedForecastQuantity = forecastedQty

        If ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.EnableSafetyStock, entityID) Then
            safetyStock = GetSafetyStock(originalQuantity, i.SafetyStockUnit, i.SafetyStockNumber, startDate, endDate)
            adjustedForecastQuantity += safetyStock
        End If

        ' A Max of 0 means no cap. The cap is applied after safety stock has been added.
        If (i.MaxLevel_qty <> 0 AndAlso i.MaxLevel_qty < adjustedForecastQuantity) Then
            adjustedForecastQuantity = i.MaxLevel_qty
        End If

        Return AddForecastItemToOrder(tX_Num, entityID, vendorID, itemId, i, adjustedForecastQuantity, originalQuantity, safetyStock, transaction)

    End Function
    ''' <summary>
    ''' Produces one in-memory order line for each vendor entity item included for ordering. Each
    ''' line carries the rounded purchase quantity, the usage in purchase units and the stock
    ''' figures. transactionNumber is -1 until InsertForecastedOrderItems sets it.
    ''' </summary>
    Private Shared Function AddForecastItemToOrder(ByVal tX_Num As Long, ByVal entityID As Long, ByVal vendorID As Long,
                                                  ByVal itemId As Long, ByVal orderItem As SimpleOrderItem, ByVal adjustedForecastQuantity As Double,
                                                  ByVal usage As Double, ByVal safetyStock As Double, ByVal transaction As SqlClient.SqlTransaction) As List(Of ForecastedOrderItem)

        ' When easy orders are enabled, every purchase quantity is 0, but usage and the stock
        ' figures are still filled in.
        Dim isEasyOrdersEnabled As Boolean = ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.IsEasyOrdersEnabled, entityID)

        Dim forecastedOrderItems As New List(Of ForecastedOrderItem)
        Dim entityItems As VendorEntityItemList = VendorEntityItemService.GetListByVendorIDEntityIDItemIDIncludeForOrder(vendorID, entityID, itemId, transaction)

        For Each entityItem In entityItems
            Dim purchaseQty As Double = 0
            If adjustedForecastQuantity > 0 AndAlso Not isEasyOrdersEnabled Then
                Dim orderQty As Double = adjustedForecastQuantity
                If orderItem.MultiOrder = MultiOrderEnum.Enabled Then
                    ' With multi-order enabled, the need is split by each vendor item's ratio; for
                    ' example, a need of 10 with a ratio of 0.5 orders 5 before conversion.
                    orderQty = orderQty * entityItem.OrderRatio
                End If
                Dim ivQty As Double = 0
                ' Only the rounded purchase quantity is kept; the matching inventory quantity is
                ' discarded.
                AdjustAndConvertOrderedQty(orderItem.InventoryUnit, entityItem.PurchaseUnit, orderQty, purchaseQty, ivQty, transaction)
            Else
                purchaseQty = 0
            End If

            ' Usage is the original forecast quantity, converted to the purchase unit without
            ' rounding. Safety stock is stored without any conversion.
            Dim usageInPurchaseUnit As Double = UnitService.ConvertQuantity(orderItem.InventoryUnit, entityItem.PurchaseUnit, usage, transaction)

            ' The suggested quantity equals the purchase quantity, and the on-order figure comes
            ' from the item's back order quantity.
            forecastedOrderItems.Add(New ForecastedOrderItem With _
                {.transactionNumber = -1, _
                .entityId = entityID, _
                .vendorEntityItemId = entityItem.VendorEntityItemID, _
                .purchaseQty = purchaseQty, _
                .purchasePrice = CDbl(entityItem.PurchasePrice), _
                .purchaseUnit = entityItem.PurchaseUnit, _
                .taxableFlag = orderItem.TaxableFlag, _
                .useOriginalOrderQty = True, _
                .useSortOrder = True, _
                .usage = usageInPurchaseUnit, _
                .safetyStock = safetyStock, _
                .onHandQty = orderItem.fOnHand_qty, _
                .onOrderQty = orderItem.BackOrder_qty, _
                .suggestedQty = purchaseQty})
        Next
        Return forecastedOrderItems
    End Function

    ''' <summary>
    ''' Inserts each forecasted line under transactionNumber, each insert as a separate call inside
    ''' the caller's transaction.
    ''' </summary>
    Public Shared Sub InsertForecastedOrderItems(ByVal transactionNumber As Long, ByVal forecastedOrderItems As List(Of ForecastedOrderItem), ByVal transaction As SqlClient.SqlTransaction)

        For Each o In forecastedOrderItems
            ' ForecastedOrderItem is a structure, so o is a copy. The stamped number is used only
            ' for this insert, and the list entries keep their previous value.
            o.transactionNumber = transactionNumber
            InsertByVendorEntityItemID(o.transactionNumber, o.entityId, o.vendorEntityItemId, o.purchaseQty, o.purchasePrice, o.purchaseUnit, o.taxableFlag, o.useOriginalOrderQty, o.useSortOrder, o.usage, o.safetyStock, o.onHandQty, o.onOrderQty, o.suggestedQty, transaction)
        Next

    End Sub

    Public Shared Function ClearQuantities(ByVal iTransaction_num As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1
        Try
            ' Runs the clear query for every line of the given transaction number.
            result = TransactionSalesOrderDetailData.qryMMSTransactionSalesOrderDetail_Clear(iTransaction_num, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    Public Shared Function GetTotalOrderQty(ByVal id As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Double
        Dim result As Double = 0

        Try
            ' On a swallowed error the function returns 0.
            result = TransactionSalesOrderDetailData.qryMMSTransactionSalesOrderDetail_GetTotalOrderQty_Scalar(id, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' A positive VendorEntityItemID inserts by vendor entity item, with no original-quantity or
    ''' sort-order use, usage 0 and safety stock Double.MinValue. Otherwise, only the once-off
    ''' vendor inserts by item ID, and any other vendor inserts nothing.
    ''' </summary>
    Public Shared Sub InsertOrder(ByVal CurrentTemplateID As Long, ByVal EntityID As Long, ByVal VendorEntityItemID As Long, ByVal PurchaseQty As Decimal, ByVal PurchasePrice As Decimal, ByVal PurchaseUnitName As String, ByVal TaxableFlag As Integer, ByVal ItemID As Long, ByVal VendorID As Long, ByVal OnHandQuantity As Double, ByVal OnOrderQuantity As Double, ByVal SuggestedQuantity As Double)
        If VendorEntityItemID > 0 Then
            InsertByVendorEntityItemID(CurrentTemplateID, EntityID, VendorEntityItemID, PurchaseQty, _
            CDbl(PurchasePrice), PurchaseUnitName, TaxableFlag, False, False, 0, Double.MinValue, OnHandQuantity, OnOrderQuantity, SuggestedQuantity)
        ElseIf VendorID = VendorService.GetOnceOffVendor Then
            InsertByItemID(CurrentTemplateID, EntityID, ItemID, VendorID, PurchaseQty, _
            CDbl(PurchasePrice), PurchaseUnitName, TaxableFlag, OnHandQuantity, OnOrderQuantity, SuggestedQuantity)
        End If
    End Sub

    ''' <summary>
    ''' Holds one order line in memory between the forecast calculations and
    ''' InsertForecastedOrderItems. purchaseQty and suggestedQty are in the purchase unit, and
    ''' transactionNumber is -1 until it is stamped.
    ''' </summary>
    Public Structure ForecastedOrderItem
        Public transactionNumber As Long
        Public entityId As Long
        Public vendorEntityItemId As Long
        Public purchaseQty As Double
        Public purchasePrice As Double
        Public purchaseUnit As String
        Public taxableFlag As Integer
        Public useOriginalOrderQty As Boolean
        Public useSortOrder As Boolean
        Public usage As Double
        Public safetyStock As Double
        Public onHandQty As Double
        Public onOrderQty As Double
        Public suggestedQty As Double
    End Structure


End Class
