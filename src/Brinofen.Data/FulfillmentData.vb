Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' This is a Module, so its Public functions are implicitly Shared and, with the namespace
    ''' imported, callable without the FulfillmentData prefix. Each one wraps one stored procedure
    ''' through DataUtility and forwards the optional transaction, with no timeout argument.
    ''' </summary>
    Public Module FulfillmentData

        Public Function qryRENVATECFulfillmentCentre_GetByFulfillmentCentreID_Reader(
            ByVal fulfillmentCentreID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' An Integer centre ID infers Int. The returned reader is left for the caller to read
            ' and close.
            Return DataUtility.ExecuteReader("qryRENVATECFulfillmentCentre_GetByFulfillmentCentreID", {New SqlParameter("@fulfillmentCentreID", fulfillmentCentreID)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECFulfillmentCentre_ListItemGroupsForAllocation_Reader(
            ByVal fulfillmentCentreID As Integer,
            ByVal approvedOrdersOnly As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' approvedOrdersOnly goes as Bit. The centre ID and this flag are the only filters at
            ' the group level.
            Return DataUtility.ExecuteReader("qryRENVATECFulfillmentCentre_ListItemGroupsForAllocation", {
                New SqlParameter("@fulfillmentCentreID", fulfillmentCentreID),
                New SqlParameter("@approvedOrdersOnly", approvedOrdersOnly)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECFulfillmentCentre_ListItemsForAllocation_Reader(
            ByVal fulfillmentCentreID As Integer,
            ByVal itemGroupID As Long,
            ByVal approvedOrdersOnly As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Narrows the group listing to one itemGroupID, a Long sent as BigInt, and keeps the
            ' same approvedOrdersOnly flag.
            Return DataUtility.ExecuteReader("qryRENVATECFulfillmentCentre_ListItemsForAllocation", {
                New SqlParameter("@fulfillmentCentreID", fulfillmentCentreID),
                New SqlParameter("@itemGroupID", itemGroupID),
                New SqlParameter("@approvedOrdersOnly", approvedOrdersOnly)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECFulfillmentCentre_ListOrderDetailsForAllocation_Reader(
            ByVal fulfillmentCentreID As Integer,
            ByVal itemGroupID As Long,
            ByVal itemID As Long,
            ByVal approvedOrdersOnly As Boolean,
            ByVal supplyOrderID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The four allocation listings share fulfillmentCentreID and approvedOrdersOnly. The
            ' group listing takes nothing more, the item listing adds itemGroupID, the order
            ' listing adds itemID, and this one also adds supplyOrderID, each as a Long sent as
            ' BigInt.
            Return DataUtility.ExecuteReader("qryRENVATECFulfillmentCentre_ListOrderDetailsForAllocation", {
                New SqlParameter("@fulfillmentCentreID", fulfillmentCentreID),
                New SqlParameter("@itemGroupID", itemGroupID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@approvedOrdersOnly", approvedOrdersOnly),
                New SqlParameter("@supplyOrderID", supplyOrderID)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECFulfillmentCentre_ListOrdersForAllocation_Reader(
            ByVal fulfillmentCentreID As Integer,
            ByVal itemGroupID As Long,
            ByVal itemID As Long,
            ByVal approvedOrdersOnly As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Takes the same keys as the details listing except supplyOrderID.
            Return DataUtility.ExecuteReader("qryRENVATECFulfillmentCentre_ListOrdersForAllocation", {
                New SqlParameter("@fulfillmentCentreID", fulfillmentCentreID),
                New SqlParameter("@itemGroupID", itemGroupID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@approvedOrdersOnly", approvedOrdersOnly)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECFulfillmentCentres_ListByUserID_Reader(
            ByVal userID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The userID and vendorID listings each take one Long key, sent as BigInt.
            Return DataUtility.ExecuteReader("qryRENVATECFulfillmentCentres_ListByUserID", {New SqlParameter("@userID", userID)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECFulfillmentCentres_ListByVendorID_Reader(
            ByVal vendorID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECFulfillmentCentres_ListByVendorID", {New SqlParameter("@vendorID", vendorID)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECFulfillmentOrderDetails_StockPosition_Reader(
            ByVal transactionFulfillmentOrderID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The fulfilment order ID is an Integer here, so it goes as Int, while supply-order
            ' IDs in this module are Long.
            Return DataUtility.ExecuteReader("qryRENVATECFulfillmentOrderDetails_StockPosition", {New SqlParameter("@transactionFulfillmentOrderID", transactionFulfillmentOrderID)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECFulfillmentSettings_List_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' No parameters are needed; an empty array is passed so DataUtility gets the same
            ' array shape as the other calls.
            Return DataUtility.ExecuteReader("qryRENVATECFulfillmentSettings_List", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryRENVATECTransactionFulfillmentDispatchLog_Insert(
            ByVal transactionFulfillmentOrderDetailID As Integer,
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal dispatchInvQty As Double,
            ByVal dispatchAmount As Decimal,
            ByVal dispatchDate As Date,
            ByVal dispatchCost As Decimal,
            ByVal unitOfMeasureID As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The mixed numeric types set each SqlDbType. dispatchInvQty as Double infers Float,
            ' dispatchAmount and dispatchCost as Decimal infer Decimal, unitOfMeasureID as Short
            ' infers SmallInt, and the Integer order detail ID infers Int.
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionFulfillmentDispatchLog_Insert", {
                New SqlParameter("@transactionFulfillmentOrderDetailID", transactionFulfillmentOrderDetailID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@dispatchInvQty", dispatchInvQty),
                New SqlParameter("@dispatchAmount", dispatchAmount),
                New SqlParameter("@dispatchDate", dispatchDate),
                New SqlParameter("@dispatchCost", dispatchCost),
                New SqlParameter("@unitOfMeasureID", unitOfMeasureID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' functionReturnValue is ByRef so the procedure's output can reach the caller alongside
        ''' the Integer result. Whatever the caller passes in is replaced once the call returns
        ''' without an exception.
        ''' </summary>
        Public Function qryRENVATECTransactionFulfillmentOrder_CreateFromSupplyOrder(
            ByVal transactionSupplyOrderID As Long,
            ByRef functionReturnValue As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The output parameter is built up front and kept in a local so its Value can be read
            ' back after execution. The incoming functionReturnValue only sets its starting Value.
            Dim functionReturnValueParameter As New SqlParameter("@functionReturnValue", functionReturnValue) With {.Direction = ParameterDirection.Output}
            ' The parameter array holds the same object that functionReturnValueParameter refers
            ' to, so whatever the command writes into it is visible through that local.
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECTransactionFulfillmentOrder_CreateFromSupplyOrder", {
                New SqlParameter("@transactionSupplyOrderID", transactionSupplyOrderID),
                functionReturnValueParameter}, Nothing, transaction)
            ' This is read only after ExecuteNonQuery returns, because an output parameter carries
            ' the server's value only once the command has run. A NULL output arrives as
            ' DBNull.Value; the If maps it to Nothing, which becomes 0 when assigned to the ByRef
            ' Integer. For example, an output of 42 sets functionReturnValue to 42, and NULL sets
            ' it to 0, so the caller cannot tell NULL from 0.
            functionReturnValue = If(IsDBNull(functionReturnValueParameter.Value), Nothing, functionReturnValueParameter.Value)
            ' The method's own result is the non-query Integer from DataUtility, separate from the
            ' output value delivered through functionReturnValue.
            Return result
        End Function

        Public Function qryRENVATECTransactionFulfillmentOrder_GetByTransactionSupplyOrderID_Reader(
            ByVal transactionSupplyOrderID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The procedure called is qryRENVATECTransactionFulfillmentOrder_GetBySupplyOrderID, a
            ' shorter name than this method's, so searching the database for the method name will
            ' not find it.
            Return DataUtility.ExecuteReader("qryRENVATECTransactionFulfillmentOrder_GetBySupplyOrderID", {New SqlParameter("@transactionSupplyOrderID", transactionSupplyOrderID)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECTransactionFulfillmentOrder_Insert(
            ByVal fulfillmentCentreID As Object,
            ByVal transactionSupplyOrderID As Object,
            ByVal createDate As Object,
            ByVal fulfillmentStatus As Object,
            ByVal approveDate As Object,
            ByVal approveBy As Object,
            ByVal releaseDate As Object,
            ByVal releaseBy As Object,
            ByVal pickDate As Object,
            ByVal pickBy As Object,
            ByVal packDate As Object,
            ByVal packBy As Object,
            ByVal dispatchDate As Object,
            ByVal dispatchBy As Object,
            ByVal requiredPickDate As Object,
            ByVal requiredPackDate As Object,
            ByVal requiredDispatchDate As Object,
            ByVal transactionFulfillmentOrderID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' All eighteen values are Object. This insert has no reject date or reject user, which
            ' only Update sends, and transactionFulfillmentOrderID goes last as a plain input
            ' parameter.
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionFulfillmentOrder_Insert", {
                New SqlParameter("@fulfillmentCentreID", fulfillmentCentreID),
                New SqlParameter("@transactionSupplyOrderID", transactionSupplyOrderID),
                New SqlParameter("@createDate", createDate),
                New SqlParameter("@fulfillmentStatus", fulfillmentStatus),
                New SqlParameter("@approveDate", approveDate),
                New SqlParameter("@approveBy", approveBy),
                New SqlParameter("@releaseDate", releaseDate),
                New SqlParameter("@releaseBy", releaseBy),
                New SqlParameter("@pickDate", pickDate),
                New SqlParameter("@pickBy", pickBy),
                New SqlParameter("@packDate", packDate),
                New SqlParameter("@packBy", packBy),
                New SqlParameter("@dispatchDate", dispatchDate),
                New SqlParameter("@dispatchBy", dispatchBy),
                New SqlParameter("@requiredPickDate", requiredPickDate),
                New SqlParameter("@requiredPackDate", requiredPackDate),
                New SqlParameter("@requiredDispatchDate", requiredDispatchDate),
                New SqlParameter("@transactionFulfillmentOrderID", transactionFulfillmentOrderID)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECTransactionFulfillmentOrder_Update(
            ByVal transactionFulfillmentOrderID As Object,
            ByVal fulfillmentCentreID As Object,
            ByVal transactionSupplyOrderID As Object,
            ByVal createDate As Object,
            ByVal fulfillmentStatus As Object,
            ByVal rejectDate As Object,
            ByVal rejectBy As Object,
            ByVal approveDate As Object,
            ByVal approveBy As Object,
            ByVal releaseDate As Object,
            ByVal releaseBy As Object,
            ByVal pickDate As Object,
            ByVal pickBy As Object,
            ByVal packDate As Object,
            ByVal packBy As Object,
            ByVal dispatchDate As Object,
            ByVal dispatchBy As Object,
            ByVal requiredPickDate As Object,
            ByVal requiredPackDate As Object,
            ByVal requiredDispatchDate As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Sends the full set of twenty values, including rejectDate and rejectBy, so a caller
            ' changing one stage still passes every other field.
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionFulfillmentOrder_Update", {
                New SqlParameter("@transactionFulfillmentOrderID", transactionFulfillmentOrderID),
                New SqlParameter("@fulfillmentCentreID", fulfillmentCentreID),
                New SqlParameter("@transactionSupplyOrderID", transactionSupplyOrderID),
                New SqlParameter("@createDate", createDate),
                New SqlParameter("@fulfillmentStatus", fulfillmentStatus),
                New SqlParameter("@rejectDate", rejectDate),
                New SqlParameter("@rejectBy", rejectBy),
                New SqlParameter("@approveDate", approveDate),
                New SqlParameter("@approveBy", approveBy),
                New SqlParameter("@releaseDate", releaseDate),
                New SqlParameter("@releaseBy", releaseBy),
                New SqlParameter("@pickDate", pickDate),
                New SqlParameter("@pickBy", pickBy),
                New SqlParameter("@packDate", packDate),
                New SqlParameter("@packBy", packBy),
                New SqlParameter("@dispatchDate", dispatchDate),
                New SqlParameter("@dispatchBy", dispatchBy),
                New SqlParameter("@requiredPickDate", requiredPickDate),
                New SqlParameter("@requiredPackDate", requiredPackDate),
                New SqlParameter("@requiredDispatchDate", requiredDispatchDate)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECTransactionFulfillmentOrder_UpdateRequiredDates(
            ByVal transactionFulfillmentOrderID As Integer,
            ByVal requiredPickDate As Date,
            ByVal requiredPackDate As Date,
            ByVal requiredDispatchDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Only the three required dates are sent, as non-nullable Date values, so none of them
            ' can be sent as NULL through this method. The order ID is an Integer here but Object
            ' in the full Update.
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionFulfillmentOrder_UpdateRequiredDates", {
                New SqlParameter("@transactionFulfillmentOrderID", transactionFulfillmentOrderID),
                New SqlParameter("@requiredPickDate", requiredPickDate),
                New SqlParameter("@requiredPackDate", requiredPackDate),
                New SqlParameter("@requiredDispatchDate", requiredDispatchDate)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECTransactionFulfillmentOrderDetail_Insert(
            ByVal transactionFulfillmentOrderID As Object,
            ByVal fulfillmentDetailStatus As Object,
            ByVal transactionSupplyOrderDetailID As Object,
            ByVal backorderQty As Object,
            ByVal commitedQty As Object,
            ByVal pickQty As Object,
            ByVal packQty As Object,
            ByVal dispatchQty As Object,
            ByVal returnQty As Object,
            ByVal generatedSupplyOrderID As Object,
            ByVal generatedProductionOrderID As Object,
            ByVal transactionFulfillmentOrderDetailID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Twelve Object values, including the link to the supply order detail. The quantity
            ' parameter is spelled @commitedQty, and that exact name is what the procedure
            ' receives.
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionFulfillmentOrderDetail_Insert", {
                New SqlParameter("@transactionFulfillmentOrderID", transactionFulfillmentOrderID),
                New SqlParameter("@fulfillmentDetailStatus", fulfillmentDetailStatus),
                New SqlParameter("@transactionSupplyOrderDetailID", transactionSupplyOrderDetailID),
                New SqlParameter("@backorderQty", backorderQty),
                New SqlParameter("@commitedQty", commitedQty),
                New SqlParameter("@pickQty", pickQty),
                New SqlParameter("@packQty", packQty),
                New SqlParameter("@dispatchQty", dispatchQty),
                New SqlParameter("@returnQty", returnQty),
                New SqlParameter("@generatedSupplyOrderID", generatedSupplyOrderID),
                New SqlParameter("@generatedProductionOrderID", generatedProductionOrderID),
                New SqlParameter("@transactionFulfillmentOrderDetailID", transactionFulfillmentOrderDetailID)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECTransactionFulfillmentOrderDetail_Update(
            ByVal transactionFulfillmentOrderDetailID As Object,
            ByVal fulfillmentDetailStatus As Object,
            ByVal backorderQty As Object,
            ByVal commitedQty As Object,
            ByVal pickQty As Object,
            ByVal packQty As Object,
            ByVal dispatchQty As Object,
            ByVal returnQty As Object,
            ByVal generatedSupplyOrderID As Object,
            ByVal generatedProductionOrderID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Unlike the insert, no transactionFulfillmentOrderID or
            ' transactionSupplyOrderDetailID is sent, so this call carries no value for either
            ' link. It sends the status, the six quantities and the two generated order IDs.
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionFulfillmentOrderDetail_Update", {
                New SqlParameter("@transactionFulfillmentOrderDetailID", transactionFulfillmentOrderDetailID),
                New SqlParameter("@fulfillmentDetailStatus", fulfillmentDetailStatus),
                New SqlParameter("@backorderQty", backorderQty),
                New SqlParameter("@commitedQty", commitedQty),
                New SqlParameter("@pickQty", pickQty),
                New SqlParameter("@packQty", packQty),
                New SqlParameter("@dispatchQty", dispatchQty),
                New SqlParameter("@returnQty", returnQty),
                New SqlParameter("@generatedSupplyOrderID", generatedSupplyOrderID),
                New SqlParameter("@generatedProductionOrderID", generatedProductionOrderID)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECTransactionFulfillmentOrderDetails_ListByTransactionFulfillmentOrderDetailID_Reader(
            ByVal transactionFulfillmentOrderDetailID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Despite the listing name, the only key is a single detail ID, sent as Int.
            Return DataUtility.ExecuteReader("qryRENVATECTransactionFulfillmentOrderDetails_ListByTransactionFulfillmentOrderDetailID", {New SqlParameter("@transactionFulfillmentOrderDetailID", transactionFulfillmentOrderDetailID)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECTransactionFulfillmentOrderDetails_ListByTransactionFulfillmentOrderID_Reader(
            ByVal transactionFulfillmentOrderID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Returns the detail rows for one Integer order ID; as with every reader here, the
            ' caller closes it.
            Return DataUtility.ExecuteReader("qryRENVATECTransactionFulfillmentOrderDetails_ListByTransactionFulfillmentOrderID", {New SqlParameter("@transactionFulfillmentOrderID", transactionFulfillmentOrderID)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECTransactionFulfillmentOrderID_GetByTransactionFulfillmentOrderDetailID_Scalar(
            ByVal transactionFulfillmentOrderDetailID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' CInt converts the returned object. Nothing gives 0 and DBNull.Value throws
            ' InvalidCastException, so a detail ID the procedure finds nothing for yields one of
            ' those, depending on its result.
            Return CInt(DataUtility.ExecuteScalar("qryRENVATECTransactionFulfillmentOrderID_GetByTransactionFulfillmentOrderDetailID", {New SqlParameter("@transactionFulfillmentOrderDetailID", transactionFulfillmentOrderDetailID)}, Nothing, transaction))
        End Function

        Public Function qryRENVATECTransactionFulfillmentOrders_ListByFulfillmentCentreID_Reader(
            ByVal fulfillmentCentreID As Integer,
            ByVal filterType As Short,
            ByVal entityId As Integer,
            ByVal includeOverdue As Boolean,
            ByVal orderClassID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' filterType is a Short, sent as SmallInt, and its meaning is decided in the
            ' procedure. entityId and orderClassID are Integers and includeOverdue is sent as Bit;
            ' all five are sent on every call.
            Return DataUtility.ExecuteReader("qryRENVATECTransactionFulfillmentOrders_ListByFulfillmentCentreID", {
                New SqlParameter("@fulfillmentCentreID", fulfillmentCentreID),
                New SqlParameter("@filterType", filterType),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@includeOverdue", includeOverdue),
                New SqlParameter("@orderClassID", orderClassID)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECTransactionFulfillmentOrders_ListByTransactionFulfillmentOrderID_Reader(
            ByVal transactionFulfillmentOrderID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Keyed by a single Integer order ID, sent as Int.
            Return DataUtility.ExecuteReader("qryRENVATECTransactionFulfillmentOrders_ListByTransactionFulfillmentOrderID", {New SqlParameter("@transactionFulfillmentOrderID", transactionFulfillmentOrderID)}, Nothing, transaction)
        End Function
    End Module

End Namespace
