' Service layer for purchase order detail lines. It reads lines through TransactionSupplyOrderData
' readers and data sets into business lists. It writes inserts, receipts, returns, back-order
' clears and edits, and it clones copied orders through the repository. Most members wrap one data
' call in a Try whose Catch passes the exception to the Enterprise Library "Service Policy", so a
' swallowed failure leaves the initial return value (-1, 0 or Nothing). The insert, update,
' back-order and delete paths write an audit entry only when the data call reports more than zero
' rows, and the update paths re-read the line through ListByID_Reader in the same transaction to
' fill the audit text. Per-entity configuration values drive the extended-price and receiving-unit
' enums, and the receiving-unit mode decides whether ListByTX_Num converts shipped quantities
' before it sorts and rebuilds its table.
Imports System.Collections.Generic
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Data.Core
Imports Brinofen.Data.Core.Inventory
Imports Brinofen.Services.Inventory.InventoryItems
Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.Inventory.Ordering
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

''' <summary>
''' Every member is Shared and the class declares no fields, so nothing is kept between calls. The
''' optional SqlTransaction parameters let a caller chain several of these calls inside one database
''' transaction.
''' </summary>
Public Class TransactionSupplyOrderDetailService

    ''' <summary>
    ''' The numeric values match the SupplyOrderReceiveExtendedPrice configuration setting, which
    ''' ShowExtendedPrice turns into one of these members.
    ''' </summary>
    Public Enum ShowExtendedPriceEnum
        [On] = 1
        OnAndEditable = 2
        Off = 3
    End Enum

    Public Shared ReadOnly Property ShowExtendedPrice(ByVal entityID As Long) As ShowExtendedPriceEnum
        Get
            ' CInt parses the configuration string and the Integer is widened to the enum, so a
            ' stored "2" yields OnAndEditable. There is no Try here, so a non-numeric string
            ' throws InvalidCastException straight to the caller.
            Return CInt(ConfigurationService.GetConfigurationString(ConfigurationEnum.SupplyOrderReceiveExtendedPrice, entityID))
        End Get
    End Property

    ''' <summary>
    ''' Returns the line with this detail ID, or Nothing when the reader has no row or a handled
    ''' exception was swallowed. Only the first row is read. Passing the transaction lets it see
    ''' rows written earlier in the same uncommitted transaction, and the update methods rely on
    ''' that for their audit text.
    ''' </summary>
    Public Shared Function ListByID_Reader(ByVal id As Long, Optional ByVal transaction As SqlTransaction = Nothing) As TransactionSupplyOrderDetail
        Dim result As TransactionSupplyOrderDetail = Nothing
        Try
            Using reader As IDataReader = Brinofen.Data.TransactionSupplyOrderData.qryMMSTransactionSupplyOrderDetail_GetByID_Reader(id, transaction)
                If reader.Read Then result = New TransactionSupplyOrderDetail(reader)
            End Using
        Catch ex As Exception
            ' HandleException returns True when the policy wants the exception rethrown, and a
            ' bare Throw keeps the original stack trace. Otherwise execution falls through and the
            ' caller gets the initial value.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function
    ''' <summary>
    ''' The Using block closes the reader as soon as the TransactionSupplyOrderDetailList
    ''' constructor returns, so the list has to take everything it needs from the reader during
    ''' construction.
    ''' </summary>
    Public Shared Function ListByOrderID(ByVal orderID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As TransactionSupplyOrderDetailList
        Dim details As TransactionSupplyOrderDetailList = Nothing
        Try
            Using reader As IDataReader = Brinofen.Data.TransactionSupplyOrderData.qryMMSTransactionSupplyOrderDetail_GetByOrderID_Reader(orderID, transaction)
                details = New TransactionSupplyOrderDetailList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return details
    End Function

    ''' <summary>
    ''' Writes the receive figures for one line. When at least one row changed, it re-reads the line
    ''' in the same transaction to get its entry date, description and entity for the audit. The row
    ''' count is returned as is, or -1 if a handled exception is swallowed. An audit failure after a
    ''' successful update also lands in the Catch, even though the row has already been written.
    ''' </summary>
    Public Shared Function UpdateReceive(ByVal id As Long, ByVal price As Decimal, ByVal overOrder As Double, ByVal returnedQty As Double, ByVal receivedQty As Double, ByVal lotNumber As String, ByVal receiveUnit As String, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim returnValue As Integer = -1
        Try
            returnValue = Brinofen.Data.TransactionSupplyOrderData.qryMMSTransactionSupplyOrderDetail_UpdateReceive(id, price, overOrder, returnedQty, receivedQty, lotNumber, receiveUnit, transaction, 0, False)
            If returnValue > 0 Then
                Dim detail As TransactionSupplyOrderDetail = TransactionSupplyOrderDetailService.ListByID_Reader(id, transaction)
                ' The audit text puts price, over-order, returned and received after the
                ' description as bare comma-separated values. For example, price 4.50, over-order
                ' 0, 1 returned and 10 received give "Item: <description>,4.50,0,1,10".
                Dim auditDetails As String = String.Format("Purchase Order Detail Received Updated - Date: {0}, Item: {1},{2},{3},{4},{5}", _
                    detail.iEntry_dt, detail.sDescription, price, overOrder, returnedQty, receivedQty)
                AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.PurchaseOrder, AuditItem.AuditEvent.PurchaseOrderReceived, _
                "Purchase Order Detail Update Received", auditDetails, detail.EntityID, Nothing), Nothing), False, Nothing)
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' The audit reads fBackorder_qty from the re-read row, so it logs the back-order quantity the
    ''' database holds after the clear, not the qty argument.
    ''' </summary>
    Public Shared Function ClearBackOrder(ByVal id As Long, ByVal qty As Double, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim returnValue As Integer = -1
        Try
            returnValue = Brinofen.Data.TransactionSupplyOrderData.qryMMSTransactionSupplyOrderDetail_ClearBackOrder(id, qty, transaction, 0, False)
            If returnValue > 0 Then
                Dim detail As TransactionSupplyOrderDetail = TransactionSupplyOrderDetailService.ListByID_Reader(id, transaction)
                Dim auditDetails As String = String.Format("Purchase Order Detail Updated - Date: {0}, Item: {1}, Quantity: {2}", _
                    detail.iEntry_dt, detail.sDescription, detail.fBackorder_qty)
                AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.PurchaseOrder, AuditItem.AuditEvent.PurchaseOrderUpdate, _
                "Purchase Order Detail Updated", auditDetails, detail.EntityID, Nothing), Nothing), False, Nothing)
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Gets a list of items for the given TX_Num
    ''' </summary>
    Public Shared Function List(ByVal tX_num As Long, Optional ByVal transaction As SqlTransaction = Nothing) As TransactionSupplyOrderDetailList
        Dim details As TransactionSupplyOrderDetailList = Nothing
        Try
            Using reader As IDataReader = Brinofen.Data.TransactionSupplyOrderData.qryMMSTransactionSupplyOrderDetail_ListByTX_Num_Reader(tX_num, True, transaction)
                details = New TransactionSupplyOrderDetailList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return details
    End Function
    ''' <summary>
    ''' Insert an item but get the current IVRate
    ''' </summary>
    ''' <param name="transactionSupplyOrderDetail">transactionSupplyOrderDetail containing data to be inserted</param>
    Public Shared Function InsertNewDetail(ByVal vendorID As Long, _
                                           ByVal vendorEntityItemID As Int64, _
                                           ByVal transactionSupplyOrderDetail As TransactionSupplyOrderDetail, _
                                           ByRef transactionSupplyOrderDetailID As Long, _
                                           ByVal requiredDate As Date, _
                                           Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim numRows As Integer = -1
        ' The customisation flag is read before the Try, so a failure while fetching it reaches
        ' the caller directly and does not pass through the Service Policy. Its value is forwarded
        ' to the insert as the recost flag.
        Dim recostRequired As Boolean = CustomisationService.GetCustomisation(MxCustomisation.CustomisationFunction.SupplyOrderHeaderAddSupplierCode, 0, Nothing)
        Try
            With transactionSupplyOrderDetail
                ' The tax rate is looked up for the line's entity and item at the required date,
                ' inside the same transaction. It is passed to the insert together with the line's
                ' own sTax_cd and fTax_pc.
                Dim iVRate As Double = SupplyOrderService.GetItemTaxRate(.EntityID, .ItemID, requiredDate, transaction)
                ' transactionSupplyOrderDetailID is ByRef in this method, so the caller sees
                ' whatever value the insert call leaves in it, alongside the returned row count.
                numRows = Brinofen.Data.TransactionSupplyOrderData.qryMMSTransactionSupplyOrderDetail_InsertNew( _
                    .iTransaction_num, .ItemID, .fOrdered_qty, _
                    .sTax_cd, .fTax_pc, .fInIVUnit_qty, _
                    .fConversionRate, .EntityID, .mSellUnitPrice_amt, _
                    vendorID, .sSellUnit_cd, .sIVUnit_cd, .iTaxableFlag, _
                    vendorEntityItemID, recostRequired, .AddedOnReceive, _
                    iVRate, transactionSupplyOrderDetailID, transaction, 0, False)
                If numRows > 0 Then
                    ' No re-read is needed here, because the audit uses the requiredDate argument
                    ' and the description already on the passed object.
                    Dim auditDetails As String = String.Format("Purchase Order Detail Created - Required Date: {0}, Item: {1}", requiredDate, .sDescription)
                    AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.PurchaseOrder, AuditItem.AuditEvent.PurchaseOrderAdd, _
                    "Purchase Order Detail Created", auditDetails, .EntityID, Nothing), Nothing), False, Nothing)
                End If
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return numRows


    End Function

    ''' <summary>
    ''' Add a once off item to Purchase Order
    ''' </summary>
    ''' <param name="transactionSupplyOrderDetail">transactionSupplyOrderDetail containing data to be inserted</param>
    Public Shared Function InsertOnceOffNew(ByVal vendorID As Long, _
                                           ByVal transactionSupplyOrderDetail As TransactionSupplyOrderDetail, _
                                           ByVal requiredDate As Date, _
                                           Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        ' Follows the same flow as InsertNewDetail but sends no vendor item, customisation flag,
        ' taxable flag or ID output. The caller therefore learns only the row count from this
        ' method.
        Dim numRows As Integer = -1
        Try
            With transactionSupplyOrderDetail
                Dim iVRate As Double = SupplyOrderService.GetItemTaxRate(.EntityID, .ItemID, requiredDate, transaction)
                numRows = Brinofen.Data.TransactionSupplyOrderData.qryMMSTransactionSupplyOrderDetail_InsertOnceOffNew( _
                    .iTransaction_num, .ItemID, .fOrdered_qty, _
                    .sTax_cd, .fTax_pc, .fInIVUnit_qty, _
                    .fConversionRate, .EntityID, .mSellUnitPrice_amt, _
                    vendorID, .sSellUnit_cd, .sIVUnit_cd, iVRate, transaction, 0, False)
                If numRows > 0 Then
                    Dim auditDetails As String = String.Format("Purchase Order Detail Created - Required Date: {0}, Item: {1}", requiredDate, .sDescription)
                    AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.PurchaseOrder, AuditItem.AuditEvent.PurchaseOrderAdd, _
                    "Purchase Order Detail Created", auditDetails, .EntityID, Nothing), Nothing), False, Nothing)
                End If
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return numRows


    End Function

    Public Shared Function InsertGeneric(ByVal transactionSupplyOrderDetail As TransactionSupplyOrderDetail, ByVal requiredDate As Date, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim numRows As Integer = -1
        Try
            With transactionSupplyOrderDetail
                Dim iVRate As Double = SupplyOrderService.GetItemTaxRate(.EntityID, .ItemID, requiredDate, transaction)
                ' Every field of the passed detail goes into the insert, including iDetail_num,
                ' the status and the line's own TransactionSupplyOrderDetailID, so the caller must
                ' fill the object completely. Only the tax rate is looked up here instead of being
                ' taken from the object.
                numRows = Brinofen.Data.TransactionSupplyOrderData.qryMMSTransactionSupplyOrderDetail_InsertGeneric( _
                    .iTransaction_typ, _
                    .iTransaction_num, _
                    .iDetail_num, _
                    .iStatus_typ, _
                    .sItem_cd, _
                    .sLocation_cd, _
                    .iApply_dt, _
                    .iEntry_dt, _
                    .sDescription, _
                    .fOrdered_qty, _
                    .fShipped_qty, _
                    .fBackorder_qty, _
                    .fReturned_qty, _
                    .sSellUnit_cd, _
                    .mSellUnitPrice_amt, _
                    .mSellUnitExtended_amt, _
                    .sUnit_cd, _
                    .mUnitPrice_amt, _
                    .mExtended_amt, _
                    .sTax_cd, _
                    .sJob_cd, _
                    .sRevenueAcct_cd, _
                    .mCost_amt, _
                    .mTax_amt, _
                    .fTax_pc, _
                    .mDiscount_amt, _
                    .fDiscount_pc, _
                    .sIVUnit_cd, _
                    .fInIVUnit_qty, _
                    .iItem_typ, _
                    .fConversionRate, _
                    .iLine_id, _
                    .iKit_id, _
                    .iSourceDetail_num, _
                    .EntityID, _
                    .ItemID, _
                    .SupplyOrderDate, _
                    .iTaxableFlag, _
                    .SortOrder, _
                    .AuthorisedOrderQty, _
                    .VendorShippedQty, _
                    iVRate, _
                    .TransactionSupplyOrderDetailID, _
                    transaction, _
                    0, _
                    False)
                If numRows > 0 Then
                    Dim auditDetails As String = String.Format("Purchase Order Detail Created - Required Date: {0}, Item: {1}", requiredDate, .sDescription)
                    AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.PurchaseOrder, AuditItem.AuditEvent.PurchaseOrderAdd, _
                    "Purchase Order Detail Created", auditDetails, .EntityID, Nothing), Nothing), False, Nothing)
                End If
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return numRows


    End Function


    ''' <summary>
    ''' Check to see if the SupplyOrder already has the item
    ''' </summary>
    Public Shared Function GetBySupplyOrderIDAndItem(ByVal transactionSupplyOrderID As Long, ByVal itemID As Long, ByVal itemCode As String, Optional ByVal transaction As SqlTransaction = Nothing) As Long
        ' A Long defaults to 0, so a swallowed failure returns 0, and the caller cannot tell that
        ' apart from a 0 returned by the scalar query.
        Dim returnValue As Long
        Try
            returnValue = TransactionSupplyOrderData.qryMMSTransactionSupplyOrderDetail_GetBySupplyOrderIDAndItem_Scalar(transactionSupplyOrderID, itemID, itemCode, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return returnValue
    End Function

    ''' <summary>
    ''' Add quantity to OrderedQty and related fields
    ''' </summary>
    Public Shared Function AddToOrderQty(ByVal transactionSupplyOrderDetailID As Long, ByVal orderQtyToAdd As Double, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim returnValue As Integer = -1
        Try
            ' This runs in the caller's transaction, if one is given, and writes no audit entry.
            returnValue = TransactionSupplyOrderData.qryMMSTransactionSupplyOrderDetail_AddToOrderQty(transactionSupplyOrderDetailID, orderQtyToAdd, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return returnValue
    End Function

    ''' <summary>
    '''   Lists the order details for a purchase order.
    ''' </summary>
    ''' <param name = "tX_Num">The id of the purchase order.</param>
    Public Shared Function ListForReceive(ByVal tX_Num As Long, ByVal enablePurchasePrice As Boolean, ByVal vendorID As Long, ByVal entityID As Long, ByVal sortBy As String, ByVal sortDirection As SortOrderService.SortDirection) As ReceiveOrderDetailList

        ' Only the data call is inside the Try. Building the list, the substitute checks and the
        ' sort run outside it, so exceptions from them propagate without going through the policy.
        Dim ds As DataSet = Nothing
        Try
            ds = TransactionSupplyOrderData.qryMMSTransactionSupplyOrderDetail_ListForReceive(tX_Num, enablePurchasePrice, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        ' A data set that fails DataSetValid yields Nothing rather than an empty list, so callers
        ' must check for Nothing.
        If ServicesUtility.DataSetValid(ds) Then
            Dim orderDetails As New ReceiveOrderDetailList(ds.Tables(0))
            ' Each line triggers its own substitute lookup, so the number of lookups grows with
            ' the number of lines on the order.
            For Each item As ReceiveOrderDetail In orderDetails
                item.HasSubstititeItems = VendorEntityItemSubstituteService.CheckSubstituesExist(item.VendorID, item.EntityID, item.ItemID)
            Next
            ' An empty or Nothing sortBy falls back to the entity-based ordering for the given
            ' vendor and entity. Otherwise the named property is sorted in the given direction,
            ' with "Description" passed as the extra sort argument.
            If String.IsNullOrEmpty(sortBy) Then
                SortOrderService.SortEntityBaseList(orderDetails, vendorID, entityID)
            Else
                SortOrderService.SortListByProperty(orderDetails, sortBy, sortDirection, "Description")
            End If
            Return orderDetails
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    '''   Lists the order details for a purchase order.
    ''' </summary>
    ''' <param name = "tX_Num">The id of the purchase order.</param>
    Public Shared Function ListForReceiveFulfillmentOrder(ByVal tX_Num As Long, ByVal enablePurchasePrice As Boolean, ByVal vendorID As Long, ByVal entityID As Long, ByVal sortBy As String, ByVal sortDirection As SortOrderService.SortDirection) As ReceiveOrderDetailList

        ' This differs from ListForReceive in its data query and in sorting before the substitute
        ' flags are set. Because that loop only sets a property on each line, the order of the two
        ' steps does not change which lines carry which flag.
        Dim ds As DataSet = Nothing
        Try
            ds = TransactionSupplyOrderData.qryMMSTransactionSupplyOrderDetail_ListForReceiveFulfillmentOrder(tX_Num, enablePurchasePrice, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If ServicesUtility.DataSetValid(ds) Then
            Dim orderDetails As New ReceiveOrderDetailList(ds.Tables(0))
            If String.IsNullOrEmpty(sortBy) Then
                SortOrderService.SortEntityBaseList(orderDetails, vendorID, entityID)
            Else
                SortOrderService.SortListByProperty(orderDetails, sortBy, sortDirection, "Description")
            End If
            For Each item As ReceiveOrderDetail In orderDetails
                item.HasSubstititeItems = VendorEntityItemSubstituteService.CheckSubstituesExist(item.VendorID, item.EntityID, item.ItemID)
            Next
            Return orderDetails
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Unlike UpdateReceive, no audit entry is written for a purchase return. The method returns
    ''' the row count, or -1 if a handled exception is swallowed.
    ''' </summary>
    Public Shared Function UpdatePurchaseReturn(ByVal id As Long, ByVal price As Decimal, ByVal returnedQty As Double, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim returnValue As Integer = -1
        Try
            returnValue = Brinofen.Data.TransactionSupplyOrderData.qryMMSTransactionSupplyOrderDetail_UpdatePurchaseReturn(id, price, returnedQty, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return returnValue
    End Function


    ''' <summary>
    ''' The values match the SupplyOrderReceivingUnitMode setting read by ReceivingUnitMode.
    ''' ListByTX_Num converts quantities for both On values and skips conversion only for Off (3).
    ''' </summary>
    Public Enum ReceivingUnitModeEnum
        OnUsingDefault = 1
        OnSelectable = 2
        Off = 3
    End Enum

    Public Enum ReceivingUnitToShowEnum
        ''' <summary>
        ''' EnumDescription gives each member a display text equal to its own name.
        ''' </summary>
        <MMS.Utilities.EnumDescription("PurchaseUnit")> PurchaseUnit = 1
        <MMS.Utilities.EnumDescription("InventoryUnit")> InventoryUnit = 2
        <MMS.Utilities.EnumDescription("ReceiveUnit")> ReceiveUnit = 3
    End Enum

    Public Shared ReadOnly Property ReceivingUnitMode(ByVal entityID As Long) As ReceivingUnitModeEnum
        Get
            ' This uses the same parse as ShowExtendedPrice, so a stored "3" gives Off.
            Return CInt(ConfigurationService.GetConfigurationString(ConfigurationEnum.SupplyOrderReceivingUnitMode, entityID))
        End Get
    End Property

    Public Shared ReadOnly Property ReceivingUnitToShow(ByVal entityID As Long) As ReceivingUnitToShowEnum
        Get
            Return CInt(ConfigurationService.GetConfigurationString(ConfigurationEnum.SupplyOrderReceivingUnitToShow, entityID))
        End Get
    End Property

    ''' <summary>
    '''   Lists the order details for a purchase order by TX_Num.
    ''' </summary>
    ''' <param name = "sortByDescriptionAlpha">Sort the order line items by description alphabetically.</param>
    ''' <param name="sortField">Sort the order line items by the field within the detail.</param>
    ''' <param name="sortDirection">Sort direction.</param>
    Public Shared Function ListByTX_Num(ByVal tX_Num As Long, ByVal sortField As String, ByVal sortDirection As BusinessObjects.SortDirection, Optional ByVal sortByDescriptionAlpha As Boolean = False, Optional ByVal EntityID As Long = 0, Optional ByVal VendorID As Long = 0) As DataSet

        ' EntityID and VendorID default to 0, so callers that omit them get the receiving-unit
        ' mode and entity-based sort for entity 0.
        Dim ds As DataSet = Nothing
        Try
            ds = TransactionSupplyOrderData.qryMMSTransactionSupplyOrderDetail_ListByTX_Num(tX_Num, sortByDescriptionAlpha, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If ServicesUtility.DataSetValid(ds) Then
            Dim oList As TransactionSupplyOrderList = New TransactionSupplyOrderList(ds.Tables(0))
            'USE THE PO DETAIL

            'transform the column values to the default Receive UNIT (No longer use the Purchase unit so convert the Purchase Unit quantity to an Inventory Quantity and or if the Receiving Unit mode is on then convert the inventory quantity to the default recieve unti quntity
            If ReceivingUnitMode(EntityID) <> ReceivingUnitModeEnum.Off Then
                ' The mode is checked once for EntityID. When it is not Off, each line whose
                ' ReceiveUnit differs from its purchase unit code sUnit_cd gets a converted
                ' fShipped_qty. The change is made on the business object only, and it reaches the
                ' data set through the rebuild below.
                For Each Order As TransactionSupplyOrder In oList
                    If Order.ReceiveUnit <> Order.sUnit_cd Then
                        Order.fShipped_qty = TransactionSupplyOrderDetailService.ConvertPurchaseUnitToReceiveUnitQty(Order.DisplayReceiveUnit, Order.sIVUnit_cd, Order.sUnit_cd, Order.fShipped_qty)
                    End If
                Next
            End If

            If String.IsNullOrEmpty(sortField) Then
                SortOrderService.SortEntityBaseList(oList, VendorID, EntityID)
            Else
                SortOrderService.SortListByProperty(oList, sortField, sortDirection, "Description")
            End If

            ' Clone copies the column schema but no rows, so the sorted objects are written back
            ' one row at a time. A column missing from an item's Items dictionary keeps the
            ' column's default value in the new row.
            Dim returnTable As DataTable = ds.Tables(0).Clone
            For Each order As TransactionSupplyOrder In oList
                Dim row As DataRow = returnTable.NewRow
                For Each columnItem As DataColumn In returnTable.Columns
                    If order.Items.ContainsKey(columnItem.ColumnName) Then
                        row(columnItem.ColumnName) = order.Items(columnItem.ColumnName)
                    End If
                Next
                returnTable.Rows.Add(row)
            Next
            ' The original first table is removed and the rebuilt one is added, so callers get the
            ' converted quantities in sorted order instead of the query's raw rows.
            ds.Tables.RemoveAt(0)
            ds.Tables.Add(returnTable)
            Return ds
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Forwards the scalar from the existence query with no transaction. An Integer defaults to 0,
    ''' which is also what is returned when the policy swallows an exception.
    ''' </summary>
    Public Shared Function CheckItemExists(ByVal id As Long, ByVal vendorCode As String, ByVal itemID As Long) As Integer
        Dim returnValue As Integer

        Try
            returnValue = TransactionSupplyOrderData.qryMMSTransactionSupplyOrderDetail_CheckItemExists_Scalar(id, vendorCode, itemID, Nothing)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return returnValue

    End Function

    ''' <summary>
    ''' Update the Order Qty and Shipped Qty of a Purchase Order detail
    ''' </summary>
    ''' <param name="id">Purchase Order Detail</param>
    ''' <param name="description">Item Description</param>
    ''' <param name="quantity">Quantity</param>
    ''' <param name="price">Unit Price</param>
    ''' <param name="taxable">Taxable flag</param>
    Public Shared Function Update(ByVal id As Long, ByVal description As String, ByVal quantity As Double, _
                                  ByVal price As Decimal, ByVal taxable As Integer, _
                                  ByVal iVQty As Double, ByVal iVRate As Double, _
                                  ByVal vendorShippedQty As Double, ByVal orderedQuantity As Double, ByVal backOrderedQty As Double, _
                                  Optional ByVal transaction As SqlTransaction = Nothing) As Integer

        Dim returnValue As Integer = -1
        Try
            ' quantity, orderedQuantity, backOrderedQty and vendorShippedQty are separate
            ' arguments, so the caller sets each one. The audit records the description and
            ' quantity arguments and takes only the entry date and entity from the re-read row.
            returnValue = TransactionSupplyOrderData.qryMMSTransactionSupplyOrderDetail_Update(id, description, quantity, price, taxable, iVQty, iVRate, vendorShippedQty, orderedQuantity, backOrderedQty, transaction, 0, False)
            If returnValue > 0 Then
                Dim detail As TransactionSupplyOrderDetail = TransactionSupplyOrderDetailService.ListByID_Reader(id, transaction)
                Dim auditDetails As String = String.Format("Purchase Order Detail Updated - Entry Date: {0}, Item: {1}, Quantity: {2}", _
                detail.iEntry_dt, description, quantity)
                AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.PurchaseOrder, AuditItem.AuditEvent.PurchaseOrderUpdate, _
                "Purchase Order Detail Updated", auditDetails, detail.EntityID, Nothing), Nothing), False, Nothing)
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return returnValue

    End Function

    ''' <summary>
    ''' Deletes details of a supply order
    ''' </summary>
    ''' <param name="id">The pivotal ID for the detail of the supply order</param>
    Public Shared Function Delete(ByVal id As Long) As Integer
        Dim returnValue As Integer = -1
        Try
            ' The line is read before the delete because the row no longer exists afterwards, and
            ' the audit needs its date, description, ordered quantity and entity. Both calls run
            ' without a transaction, so the read and the delete are separate database operations.
            Dim detail As TransactionSupplyOrderDetail = TransactionSupplyOrderDetailService.ListByID_Reader(id, Nothing)
            returnValue = Brinofen.Data.TransactionSupplyOrderData.qryMMSTransactionSupplyOrderDetail_Delete(id, Nothing, 0, False)
            If returnValue > 0 Then
                Dim auditDetails As String = String.Format("Purchase Order Detail Deleted - Entry Date: {0}, Item: {1}, Quantity: {2}", _
                    detail.iEntry_dt, detail.sDescription, detail.fOrdered_qty)
                AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.PurchaseOrder, AuditItem.AuditEvent.PurchaseOrderDelete, _
                "Purchase Order Detail Deleted", auditDetails, detail.EntityID, Nothing), Nothing), False, Nothing)
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return returnValue

    End Function


    ''' <summary>
    ''' Error correct an already 'received' item - update the THREE fields
    ''' </summary>
    Public Shared Function UpdateErrorCorrect(ByVal id As Long, ByVal receivedQty As Double, ByVal receivedPrice As Decimal, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim returnValue As Integer = -1
        Try
            ' Rewrites the received quantity and price on a line that has already been received,
            ' and writes no audit entry.
            returnValue = Brinofen.Data.TransactionSupplyOrderData.qryMMSTransactionSupplyOrderDetail_UpdateErrorCorrect(id, receivedQty, receivedPrice, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return returnValue
    End Function

    Public Shared Function UpdateAuthorisedOrderQty(ByVal id As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim returnValue As Integer = -1
        Try
            ' Only the ID is passed, so the new authorised quantity comes from the data call
            ' itself and not from this method.
            returnValue = Brinofen.Data.TransactionSupplyOrderData.qryMMSTransactionSupplyOrderDetail_UpdateAuthorisedOrderQty(id, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return returnValue
    End Function

    Public Shared Function UpdateSimpleOrderReceive(ByVal order As SimpleOrderReceive, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim returnValue As Integer = -1
        Try
            With order
                ' The over-receive, short, damaged, low-quality, over-shelf and comment values are
                ' all copied from the SimpleOrderReceive object, and its
                ' TransactionSupplyOrderDetailID picks the line.
                returnValue = Brinofen.Data.TransactionSupplyOrderData.qryMMSTransactionSupplyOrderDetail_UpdateSimpleOrderReceive(.TransactionSupplyOrderDetailID, .OverReceive, .Short, .Damaged, .LowQuality, .OverShelf, .Comments, transaction, 0, False)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return returnValue
    End Function

    Public Shared Function ListForSimpleReceive(ByVal tX_Num As Long) As SimpleOrderReceiveList
        Dim details As SimpleOrderReceiveList = Nothing
        Try
            Using reader As IDataReader = Brinofen.Data.TransactionSupplyOrderData.qryMMSTransactionSupplyOrderDetail_ListForSimpleReceive_Reader(tX_Num, Nothing)
                details = New SimpleOrderReceiveList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return details
    End Function

    Public Shared Function UpdateItemTax(ByVal id As Long, ByVal itemTaxRate As Double, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim returnValue As Integer = -1

        Try
            ' Writes the given rate to one line with no audit. SupplyOrderService.GetItemTaxRate
            ' is where the insert methods get such a rate.
            returnValue = TransactionSupplyOrderData.qryMMSTransactionSupplyOrderDetail_UpdateItemTax(id, itemTaxRate, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return returnValue
    End Function

    Public Shared Function ReceiveSimpleOrder(ByVal soReceive As SimpleOrderReceive) As Integer
        ' The whole receipt is handed to InventoryProcessing with no Try, so any exception reaches
        ' the caller directly. The method returns 0 whenever it returns, and the value carries no
        ' row count.
        InventoryProcessing.ReceiveSimpleOrder(soReceive)
        Return 0
    End Function

    Public Shared Function ConvertReceiveUnitToPurchaseUnitQty(ByVal receiveUnit As String, ByVal inventoryUnit As String, ByVal purchaseUnit As String, ByVal quantity As Double) As Double
        ' Converts in two steps through the inventory unit: first from the receive unit to the
        ' inventory unit, then, when inventory and purchase units differ, from the inventory unit
        ' to the purchase unit.
        Dim retVal As Double = UnitService.ConvertQuantity(receiveUnit, inventoryUnit, quantity, Nothing)
        If inventoryUnit <> purchaseUnit Then
            quantity = UnitService.ConvertQuantity(inventoryUnit, purchaseUnit, retVal, Nothing)
        End If
        Return quantity
    End Function

    Public Shared Function ConvertPurchaseUnitToReceiveUnitQty(ByVal receiveUnit As String, ByVal inventoryUnit As String, ByVal purchaseUnit As String, ByVal quantity As Double) As Double
        ' ConvertQuantity takes the from-unit first and the to-unit second. ListByTX_Num applies
        ' this method to shipped quantities when a line's receive unit differs from its purchase
        ' unit.
        Dim retVal As Double = UnitService.ConvertQuantity(inventoryUnit, receiveUnit, quantity, Nothing)
        If inventoryUnit <> purchaseUnit Then
            quantity = UnitService.ConvertQuantity(purchaseUnit, inventoryUnit, retVal, Nothing)
        End If
        Return quantity
    End Function

    Public Shared Function ConvertReceiveUnitToPurchaseUnitAmt(ByVal receiveUnit As String, ByVal inventoryUnit As String, ByVal purchaseUnit As String, ByVal amount As Decimal) As Decimal
        ' The Decimal amount is passed as a quantity and the Double result is narrowed back to
        ' Decimal on assignment, so amounts go through floating point during conversion.
        Dim retVal As Double = UnitService.ConvertQuantity(inventoryUnit, receiveUnit, amount, Nothing)
        If inventoryUnit <> purchaseUnit Then
            amount = UnitService.ConvertQuantity(purchaseUnit, inventoryUnit, retVal, Nothing)
        End If
        Return amount
    End Function

    Public Shared Function ConvertPurchaseUnitToReceiveUnitAmt(ByVal receiveUnit As String, ByVal inventoryUnit As String, ByVal purchaseUnit As String, ByVal amount As Decimal) As Decimal
        Dim retVal As Double = UnitService.ConvertQuantity(receiveUnit, inventoryUnit, amount, Nothing)
        If inventoryUnit <> purchaseUnit Then
            amount = UnitService.ConvertQuantity(inventoryUnit, purchaseUnit, retVal, Nothing)
        End If
        Return amount
    End Function

    Public Shared Function CloneCopiedSupplyOder(ByVal id As Long, ByVal applyDate As Date, ByVal originalApplyDate As Date, Optional ByVal transaction As SqlTransaction = Nothing) As Long
        Dim result As Long = -1
        Try
            ' The SqlTransaction is cast to IDbTransaction for the repository. Convert.ToInt64
            ' turns the scalar into the returned ID: Nothing gives 0, and DBNull throws, which the
            ' policy then handles, leaving -1 if the exception is swallowed.
            Dim retVal As Object = Brinofen.Data.Core.Inventory.TransactionSupplyOrderRepository.CloneSupplyOrder_Scalar(id, applyDate, originalApplyDate, CType(transaction, IDbTransaction))
            result = Convert.ToInt64(retVal)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    Public Shared Function CloneCopiedDetail(ByVal id As Long, _
                                             ByVal oldId As Long, _
                                             ByVal transactionSupplyOrderDetailId As Long, _
                                             Optional ByVal transaction As SqlTransaction = Nothing) As Long
        Dim result As Long = -1
        Try
            ' Follows the same pattern for one detail line: id, oldId and the detail ID are
            ' forwarded to the repository, and the scalar becomes the returned Long.
            Dim retVal As Object = Brinofen.Data.Core.Inventory.TransactionSupplyOrderRepository.CloneSupplyOrderDetail_Scalar(id, oldId, transactionSupplyOrderDetailId, CType(transaction, IDbTransaction))
            result = Convert.ToInt64(retVal)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

End Class
