Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Wraps a set of qryMMSTransactionSalesOrderDetail stored procedures as shared functions. Each
    ''' function builds a SqlParameter array from its arguments and passes it, with the procedure
    ''' name, to one DataUtility call: ExecuteScalar, ExecuteNonQuery, ExecuteReader or
    ''' ExecuteDataSet. The class keeps no state between calls. The only thing callers share across
    ''' calls is the optional SqlTransaction, which lets a clear, a series of inserts and the reads
    ''' that follow run inside one database transaction. The code itself imposes no call order. The
    ''' insert, update and delete rules live in the procedures, and these wrappers only pass values
    ''' through and convert results.
    ''' </summary>
    Public Class TransactionSalesOrderDetailData

        Public Shared Function qryMMSTransactionSalesOrderDetail_CheckItemExists_Scalar(
            ByVal id As Long,
            ByVal vendorCode As String,
            ByVal itemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' CInt converts the first value ExecuteScalar yields. A Nothing result becomes 0, a
            ' DBNull result makes CInt throw InvalidCastException, and a fractional value is
            ' rounded to even, so 2.5 gives 2. No timeout argument is passed here.
            Return CInt(DataUtility.ExecuteScalar("qryMMSTransactionSalesOrderDetail_CheckItemExists", {
                New SqlParameter("@id", id),
                New SqlParameter("@vendorCode", vendorCode),
                New SqlParameter("@itemID", itemID)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Keyed only by iTransaction_num. It returns whatever count DataUtility.ExecuteNonQuery
        ''' reports. Pass the same SqlTransaction used for the following inserts when the clear and
        ''' the refill must commit or roll back together.
        ''' </summary>
        Public Shared Function qryMMSTransactionSalesOrderDetail_Clear(
            ByVal iTransaction_num As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSalesOrderDetail_Clear", {New SqlParameter("@iTransaction_num", iTransaction_num)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Keyed by id alone. Which rows count as zero quantity is decided inside the procedure,
        ''' not by this wrapper.
        ''' </summary>
        Public Shared Function qryMMSTransactionSalesOrderDetail_DeleteZeroQty_Num(
            ByVal id As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSalesOrderDetail_DeleteZeroQty_Num", {New SqlParameter("@id", id)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Hands back two results: the ExecuteNonQuery value as the function result and the
        ''' back-order amount through the ByRef quantity argument. Callers must read quantity after
        ''' the call rather than rely on the return value.
        ''' </summary>
        Public Shared Function qryMMSTransactionSalesOrderDetail_GetBackOrderForItem(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByRef quantity As Double,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The SqlParameter constructor infers the SQL type from the Double held in quantity,
            ' which makes this output parameter a float. The Output direction is set in the
            ' initializer before the parameter joins the array below.
            Dim quantityParameter As New SqlParameter("@quantity", quantity) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSTransactionSalesOrderDetail_GetBackOrderForItem", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                quantityParameter}, Nothing, transaction)
            ' The output value is read only after ExecuteNonQuery has returned. If the procedure
            ' leaves @quantity NULL, the If picks Nothing, and Nothing assigned to a Double stores
            ' 0, so a NULL back order and a real zero both come back as quantity = 0. Otherwise a
            ' value such as 12.5 is converted to a Double.
            quantity = If(IsDBNull(quantityParameter.Value), Nothing, quantityParameter.Value)
            Return result
        End Function

        Public Shared Function qryMMSTransactionSalesOrderDetail_GetTotalOrderQty_Scalar(
            ByVal id As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Double
            ' CDbl turns the scalar into a Double. A Nothing result gives 0, and a DBNull result
            ' throws InvalidCastException. No timeout argument is passed, unlike in the
            ' ExecuteNonQuery wrappers.
            Return CDbl(DataUtility.ExecuteScalar("qryMMSTransactionSalesOrderDetail_GetTotalOrderQty", {New SqlParameter("@id", id)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Sends eleven values unchanged. SqlParameter infers float for the Double quantities and
        ''' price, int for taxableFlag, and nvarchar for purchaseUnit. A Nothing purchaseUnit
        ''' therefore leaves that parameter without a value.
        ''' </summary>
        Public Shared Function qryMMSTransactionSalesOrderDetail_InsertByItemID(
            ByVal tX_Num As Long,
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal vendorID As Long,
            ByVal purchaseQty As Double,
            ByVal purchasePrice As Double,
            ByVal purchaseUnit As String,
            ByVal taxableFlag As Integer,
            ByVal onHandQty As Double,
            ByVal onOrderQty As Double,
            ByVal suggestedQty As Double,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSalesOrderDetail_InsertByItemID", {
                New SqlParameter("@tX_Num", tX_Num),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@purchaseQty", purchaseQty),
                New SqlParameter("@purchasePrice", purchasePrice),
                New SqlParameter("@purchaseUnit", purchaseUnit),
                New SqlParameter("@taxableFlag", taxableFlag),
                New SqlParameter("@onHandQty", onHandQty),
                New SqlParameter("@onOrderQty", onOrderQty),
                New SqlParameter("@suggestedQty", suggestedQty)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Differs from the item-ID insert: it takes one vendorEntityItemID instead of separate
        ''' itemID and vendorID, adds three Boolean switches sent as bit, and adds the usage and
        ''' safetyStock figures. All fifteen values reach the procedure as given, so any combining
        ''' of them happens there.
        ''' </summary>
        Public Shared Function qryMMSTransactionSalesOrderDetail_InsertByVendorEntityItemID(
            ByVal tX_Num As Long,
            ByVal entityID As Long,
            ByVal vendorEntityItemID As Long,
            ByVal purchaseQty As Double,
            ByVal purchasePrice As Double,
            ByVal purchaseUnit As String,
            ByVal taxableFlag As Integer,
            ByVal useOriginalOrderQty As Boolean,
            ByVal useSortOrder As Boolean,
            ByVal isMxUSD329Enabled As Boolean,
            ByVal usage As Double,
            ByVal safetyStock As Double,
            ByVal onHandQty As Double,
            ByVal onOrderQty As Double,
            ByVal suggestedQty As Double,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSalesOrderDetail_InsertByVendorEntityItemID", {
                New SqlParameter("@tX_Num", tX_Num),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@vendorEntityItemID", vendorEntityItemID),
                New SqlParameter("@purchaseQty", purchaseQty),
                New SqlParameter("@purchasePrice", purchasePrice),
                New SqlParameter("@purchaseUnit", purchaseUnit),
                New SqlParameter("@taxableFlag", taxableFlag),
                New SqlParameter("@useOriginalOrderQty", useOriginalOrderQty),
                New SqlParameter("@useSortOrder", useSortOrder),
                New SqlParameter("@isMxUSD329Enabled", isMxUSD329Enabled),
                New SqlParameter("@usage", usage),
                New SqlParameter("@safetyStock", safetyStock),
                New SqlParameter("@onHandQty", onHandQty),
                New SqlParameter("@onOrderQty", onOrderQty),
                New SqlParameter("@suggestedQty", suggestedQty)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Driven by the entity, order class and useItemDescription only. InsertEasyOrderBySupplier
        ''' below sends these same four values plus vendorID.
        ''' </summary>
        Public Shared Function qryMMSTransactionSalesOrderDetail_InsertEasyOrder(
            ByVal tX_Num As Long,
            ByVal entityID As Long,
            ByVal orderClassID As Integer,
            ByVal useItemDescription As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSalesOrderDetail_InsertEasyOrder", {
                New SqlParameter("@tX_Num", tX_Num),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@orderClassID", orderClassID),
                New SqlParameter("@useItemDescription", useItemDescription)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSTransactionSalesOrderDetail_InsertEasyOrderBySupplier(
            ByVal tX_Num As Long,
            ByVal entityID As Long,
            ByVal orderClassID As Integer,
            ByVal vendorID As Long,
            ByVal useItemDescription As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSalesOrderDetail_InsertEasyOrderBySupplier", {
                New SqlParameter("@tX_Num", tX_Num),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@orderClassID", orderClassID),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@useItemDescription", useItemDescription)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Unlike the other insert wrappers, this one runs through ExecuteScalar and returns the
        ''' raw Object unconverted. The caller must handle Nothing or DBNull itself. Note also that
        ''' tx_Num sits sixth in this signature, not first, so positional calls must follow this
        ''' order.
        ''' </summary>
        Public Shared Function qryMMSTransactionSalesOrderDetail_InsertProjectedOrder(
            ByVal entityID As Long,
            ByVal dayOfOrder As Date,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal vendorID As Long,
            ByVal tx_Num As Long,
            ByVal orderClassID As Integer,
            ByVal useItemDescription As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Object
            Return DataUtility.ExecuteScalar("qryMMSTransactionSalesOrderDetail_InsertProjectedOrder", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@dayOfOrder", dayOfOrder),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@tx_Num", tx_Num),
                New SqlParameter("@orderClassID", orderClassID),
                New SqlParameter("@useItemDescription", useItemDescription)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Adds standardOrderID to the supplier and order-class values.
        ''' InsertStandardOrderVendorEntityItem below has the identical parameter list and differs
        ''' only in the procedure it names, so choosing between the two chooses the procedure.
        ''' </summary>
        Public Shared Function qryMMSTransactionSalesOrderDetail_InsertStandardOrder(
            ByVal tX_Num As Long,
            ByVal entityID As Long,
            ByVal vendorID As Long,
            ByVal standardOrderID As Long,
            ByVal orderClassID As Integer,
            ByVal useItemDescription As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSalesOrderDetail_InsertStandardOrder", {
                New SqlParameter("@tX_Num", tX_Num),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@standardOrderID", standardOrderID),
                New SqlParameter("@orderClassID", orderClassID),
                New SqlParameter("@useItemDescription", useItemDescription)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSTransactionSalesOrderDetail_InsertStandardOrderVendorEntityItem(
            ByVal tX_Num As Long,
            ByVal entityID As Long,
            ByVal vendorID As Long,
            ByVal standardOrderID As Long,
            ByVal orderClassID As Integer,
            ByVal useItemDescription As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSalesOrderDetail_InsertStandardOrderVendorEntityItem", {
                New SqlParameter("@tX_Num", tX_Num),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@standardOrderID", standardOrderID),
                New SqlParameter("@orderClassID", orderClassID),
                New SqlParameter("@useItemDescription", useItemDescription)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' The dates, daysInMonth, leadTime and orderFreq go through without any checks, so zero or
        ''' negative values reach the procedure as given. InsertSuggestedOrderBySupplier below sends
        ''' only entityID, vendorID, tX_Num, orderClassID and useItemDescription.
        ''' </summary>
        Public Shared Function qryMMSTransactionSalesOrderDetail_InsertSuggestedOrderByLeadTimeBySupplier(
            ByVal entityID As Long,
            ByVal vendorID As Long,
            ByVal tX_Num As Long,
            ByVal orderClassID As Integer,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal daysInMonth As Integer,
            ByVal leadTime As Integer,
            ByVal orderFreq As Integer,
            ByVal useItemDescription As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSalesOrderDetail_InsertSuggestedOrderByLeadTimeBySupplier", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@tX_Num", tX_Num),
                New SqlParameter("@orderClassID", orderClassID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@daysInMonth", daysInMonth),
                New SqlParameter("@leadTime", leadTime),
                New SqlParameter("@orderFreq", orderFreq),
                New SqlParameter("@useItemDescription", useItemDescription)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSTransactionSalesOrderDetail_InsertSuggestedOrderBySupplier(
            ByVal entityID As Long,
            ByVal vendorID As Long,
            ByVal tX_Num As Long,
            ByVal orderClassID As Integer,
            ByVal useItemDescription As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSalesOrderDetail_InsertSuggestedOrderBySupplier", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@tX_Num", tX_Num),
                New SqlParameter("@orderClassID", orderClassID),
                New SqlParameter("@useItemDescription", useItemDescription)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Reads the same procedure as the _Reader variant below, but fills a DataSet. The result
        ''' table is named by tableName (table0 by default), and the caller may supply a connection
        ''' as well as a transaction.
        ''' </summary>
        Public Shared Function qryMMSTransactionSalesOrderDetail_ListByTX_Num(
            ByVal tX_num As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSTransactionSalesOrderDetail_ListByTX_Num", {New SqlParameter("@tX_num", tX_num)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSTransactionSalesOrderDetail_ListByTX_Num_Reader(
            ByVal tX_num As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Streams the same rows as the DataSet version without buffering them. The caller owns
            ' the returned reader and must dispose it.
            Return DataUtility.ExecuteReader("qryMMSTransactionSalesOrderDetail_ListByTX_Num", {New SqlParameter("@tX_num", tX_num)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' vendorOrderByPreference is a Short, so SqlParameter infers smallint. The two Booleans
        ''' are sent as bit. Any sorting or filtering they select happens inside the procedure.
        ''' </summary>
        Public Shared Function qryMMSTransactionSalesOrderDetail_ListForDisplay_Reader(
            ByVal tX_num As Long,
            ByVal orderCategoryID As Integer,
            ByVal sortByDescription As Boolean,
            ByVal isPackageOrderSupportEnabled As Boolean,
            ByVal vendorOrderByPreference As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionSalesOrderDetail_ListForDisplay", {
                New SqlParameter("@tX_num", tX_num),
                New SqlParameter("@orderCategoryID", orderCategoryID),
                New SqlParameter("@sortByDescription", sortByDescription),
                New SqlParameter("@isPackageOrderSupportEnabled", isPackageOrderSupportEnabled),
                New SqlParameter("@vendorOrderByPreference", vendorOrderByPreference)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionSalesOrderDetail_ListVendorsInSalesOrder_Reader(
            ByVal tX_num As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Keyed by the transaction number only, like the other list methods in this class.
            Return DataUtility.ExecuteReader("qryMMSTransactionSalesOrderDetail_ListVendorsInSalesOrder", {New SqlParameter("@tX_num", tX_num)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionSalesOrderDetail_SetOriginalOrderQty(
            ByVal id As Long,
            ByVal qty As Double,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Writes qty for the single row identified by id. The Double is sent as float, and no
            ' timeout is applied unless the caller passes one.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSalesOrderDetail_SetOriginalOrderQty", {New SqlParameter("@id", id), New SqlParameter("@qty", qty)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSTransactionSalesOrderDetail_UpdateNew(
            ByVal transactionSalesOrderDetailID As Long,
            ByVal description As String,
            ByVal quantity As Double,
            ByVal price As Decimal,
            ByVal taxable As Integer,
            ByVal ivQty As Double,
            ByVal puQty As Double,
            ByVal ivRate As Double,
            ByVal puRate As Double,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSalesOrderDetail_UpdateNew", {
                New SqlParameter("@transactionSalesOrderDetailID", transactionSalesOrderDetailID),
                New SqlParameter("@description", description),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@price", price),
                New SqlParameter("@taxable", taxable),
                New SqlParameter("@ivQty", ivQty),
                New SqlParameter("@puQty", puQty),
                New SqlParameter("@ivRate", ivRate),
                New SqlParameter("@puRate", puRate)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
