Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Wrappers for sales order header and detail commands, two account and terms list queries, and
    ''' a take-a-number sequence. DataSet methods accept an optional table name and connection, and
    ''' reader methods return an IDataReader that the caller must close. The two insert methods hand
    ''' the new id back through a ByRef output parameter, converting a NULL output to 0.
    ''' </summary>
    Public Class TransactionSalesOrderData

        ''' <summary>
        ''' The list queries take no arguments other than the optional table name, connection and
        ''' transaction.
        ''' </summary>
        Public Shared Function qryMMSAPAccounts_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' An empty SqlParameter array is passed rather than Nothing, so DataUtility always
            ' receives an array even when the command needs no parameters.
            Return DataUtility.ExecuteDataSet("qryMMSAPAccounts_ListAll", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSAPTerms_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSAPTerms_ListAll", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' CLng of the scalar gives 0 for a Nothing result and throws InvalidCastException for
        ''' DBNull.Value. Passing a transaction makes this call run inside that transaction.
        ''' </summary>
        Public Shared Function qryMMSOrderTakeANumber_GetNextNumber_Scalar(Optional ByVal transaction As SqlTransaction = Nothing) As Long
            Return CLng(DataUtility.ExecuteScalar("qryMMSOrderTakeANumber_GetNextNumber", New SqlParameter() {}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' CBool of the scalar gives True for a nonzero value and False for 0 or Nothing, and it
        ''' throws on DBNull.Value. The check is per vendorID and yourReference pair, both sent
        ''' together.
        ''' </summary>
        Public Shared Function qryMMSTransactionSalesOrder_CheckYourReferenceExist_Scalar(
            ByVal vendorID As Long,
            ByVal yourReference As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
            Return CBool(DataUtility.ExecuteScalar("qryMMSTransactionSalesOrder_CheckYourReferenceExist", {New SqlParameter("@vendorID", vendorID), New SqlParameter("@yourReference", yourReference)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Deletes by a Long id, the same type that InsertNew returns through its ByRef id.
        ''' </summary>
        Public Shared Function qryMMSTransactionSalesOrder_Delete(ByVal id As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSalesOrder_Delete", {New SqlParameter("@id", id)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionSalesOrder_GetByTransAction_Num(
            ByVal transaction_num As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSTransactionSalesOrder_GetByTransAction_Num", {New SqlParameter("@tX_num", transaction_num)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Reader form of the lookup above, with no table name or connection to choose. The caller
        ''' must close the returned IDataReader.
        ''' </summary>
        Public Shared Function qryMMSTransactionSalesOrder_GetByTransAction_Num_Reader(
            ByVal tX_num As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionSalesOrder_GetByTransAction_Num", {New SqlParameter("@tX_num", tX_num)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Keyed by transactionSupplyOrderID instead of the order number, sent as a BigInt.
        ''' </summary>
        Public Shared Function qryMMSTransactionSalesOrder_GetByTransactionSupplyOrderID_Reader(
            ByVal transactionSupplyOrderID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionSalesOrder_GetByTransactionSupplyOrderID", {New SqlParameter("@transactionSupplyOrderID", transactionSupplyOrderID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns the ExecuteNonQuery result, while the new order id comes back through the ByRef
        ''' sID output parameter. deliveryDate is DateTime, and customisationFlag is a Byte sent as
        ''' TinyInt.
        ''' </summary>
        Public Shared Function qryMMSTransactionSalesOrder_InsertForASN(
            ByVal entityID As Long,
            ByVal supplierID As Long,
            ByVal supplierName As String,
            ByVal value4 As String,
            ByVal customisationFlag As Byte,
            ByVal orderClassID As Integer,
            ByVal blanketOrderNo As String,
            ByVal createdBy As String,
            ByVal deliveryDate As DateTime,
            ByRef sID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Built from sID's current Long value only so that SqlParameter infers BigInt. The
            ' Output direction lets the command write the id back into the parameter.
            Dim sIDParameter As New SqlParameter("@sID", sID) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSTransactionSalesOrder_InsertForASN", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@supplierID", supplierID),
                New SqlParameter("@supplierName", supplierName),
                New SqlParameter("@value4", value4),
                New SqlParameter("@customisationFlag", customisationFlag),
                New SqlParameter("@orderClassID", orderClassID),
                New SqlParameter("@blanketOrderNo", blanketOrderNo),
                New SqlParameter("@createdBy", createdBy),
                New SqlParameter("@deliveryDate", deliveryDate),
                sIDParameter}, Nothing, transaction)
            ' The If expression is Object. A DBNull.Value output assigns Nothing to the Long sID,
            ' which makes it 0, so a caller seeing 0 received no id; any other value is converted
            ' to Long.
            sID = If(IsDBNull(sIDParameter.Value), Nothing, sIDParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Same pattern as InsertForASN: the arguments go in as input parameters and the new id
        ''' comes back through the ByRef id. This form takes vendor details and an invoice number
        ''' instead of a supplier and a delivery date.
        ''' </summary>
        Public Shared Function qryMMSTransactionSalesOrder_InsertNew(
            ByVal entityID As Long,
            ByVal vendorID As Long,
            ByVal vendorName As String,
            ByVal blanketOrderNo As String,
            ByVal customisationFlag As Byte,
            ByVal orderClassID As Integer,
            ByVal invoiceNo As String,
            ByVal createdBy As String,
            ByRef id As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' As in InsertForASN, id's current value only fixes the parameter type as BigInt, and
            ' the Output direction receives the new id.
            Dim idParameter As New SqlParameter("@id", id) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSTransactionSalesOrder_InsertNew", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@vendorName", vendorName),
                New SqlParameter("@blanketOrderNo", blanketOrderNo),
                New SqlParameter("@customisationFlag", customisationFlag),
                New SqlParameter("@orderClassID", orderClassID),
                New SqlParameter("@invoiceNo", invoiceNo),
                New SqlParameter("@createdBy", createdBy),
                idParameter}, Nothing, transaction)
            ' A NULL output gives 0 and any other value is converted to Long. For example, an
            ' output of 42 sets id to 42.
            id = If(IsDBNull(idParameter.Value), Nothing, idParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Filters by a Long entity and a status String, which is sent as NVarChar. The caller
        ''' closes the returned reader.
        ''' </summary>
        Public Shared Function qryMMSTransactionSalesOrder_ListByEntityIDStatusForDDL_Reader(
            ByVal entityID As Long,
            ByVal status As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionSalesOrder_ListByEntityIDStatusForDDL", {New SqlParameter("@entityID", entityID), New SqlParameter("@status", status)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' dateLimit is a Date and is sent as DateTime alongside the status String.
        ''' </summary>
        Public Shared Function qryMMSTransactionSalesOrder_ListByStatusAndDate_Reader(
            ByVal status As String,
            ByVal dateLimit As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionSalesOrder_ListByStatusAndDate", {New SqlParameter("@status", status), New SqlParameter("@dateLimit", dateLimit)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends only the id and orderDate, so no other order field is passed by this call.
        ''' </summary>
        Public Shared Function qryMMSTransactionSalesOrder_SetDate(
            ByVal id As Long,
            ByVal orderDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSalesOrder_SetDate", {New SqlParameter("@id", id), New SqlParameter("@orderDate", orderDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' orderReference is an Optional Object placed after the optional transaction, so a
        ''' positional caller must supply a transaction (or Nothing) before it. When it is omitted,
        ''' the parameter is built with the value Nothing.
        ''' </summary>
        Public Shared Function qryMMSTransactionSalesOrder_Update(
            ByVal id As Long,
            ByVal freight As Decimal,
            ByVal authorisedBy As String,
            ByVal discount As Decimal,
            ByVal orderNote As String,
            ByVal requiredDate As Date,
            ByVal daysToCover As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal orderReference As Object = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSalesOrder_Update", {
                New SqlParameter("@id", id),
                New SqlParameter("@freight", freight),
                New SqlParameter("@authorisedBy", authorisedBy),
                New SqlParameter("@discount", discount),
                New SqlParameter("@orderNote", orderNote),
                New SqlParameter("@requiredDate", requiredDate),
                New SqlParameter("@daysToCover", daysToCover),
                New SqlParameter("@orderReference", orderReference)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends entityID and id together and returns the ExecuteNonQuery result unchanged.
        ''' </summary>
        Public Shared Function qryMMSTransactionSalesOrder_UpdateAppliedCount(
            ByVal entityID As Long,
            ByVal id As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSalesOrder_UpdateAppliedCount", {New SqlParameter("@entityID", entityID), New SqlParameter("@id", id)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Unlike Update, orderReference here is a required String and is sent together with the
        ''' status.
        ''' </summary>
        Public Shared Function qryMMSTransactionSalesOrder_UpdateStatus(
            ByVal id As Long,
            ByVal status As String,
            ByVal orderReference As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSalesOrder_UpdateStatus", {
                New SqlParameter("@id", id),
                New SqlParameter("@status", status),
                New SqlParameter("@orderReference", orderReference)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' customSortByField and customerSortDirection are Integer values passed as Int parameters
        ''' for the given order id.
        ''' </summary>
        Public Shared Function qryMMSTransactionSalesOrder_UpdateSortField(
            ByVal id As Long,
            ByVal customSortByField As Integer,
            ByVal customerSortDirection As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSalesOrder_UpdateSortField", {
                New SqlParameter("@id", id),
                New SqlParameter("@customSortByField", customSortByField),
                New SqlParameter("@customerSortDirection", customerSortDirection)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Detail lines for one order number, entity and vendor. All three are Long and are sent as
        ''' BigInt.
        ''' </summary>
        Public Shared Function qryMMSTransactionSalesOrderDetail_ListItemsByVendorNew_Reader(
            ByVal tX_num As Long,
            ByVal entityID As Long,
            ByVal vendorID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionSalesOrderDetail_ListItemsByVendorNew", {
                New SqlParameter("@tX_num", tX_num),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@vendorID", vendorID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionSalesOrderDetail_Totals_Reader(
            ByVal tX_num As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionSalesOrderDetail_Totals", {New SqlParameter("@tX_num", tX_num)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Hands a DataSet and a table name to DataSetUpdate.SaveChanges instead of DataUtility.
        ''' tableName defaults to "table0", the same default used by
        ''' qryMMSTransactionSalesOrder_GetByTransAction_Num, so with both defaults kept the call
        ''' names the table that read filled.
        ''' </summary>
        Public Shared Function Update_qryMMSTransactionSalesOrder_GetByTransAction_Num(ByVal transaction_Num As Long, ByVal dataSet As DataSet, Optional ByVal tableName As String = "table0", Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The order number is sent here as @transaction_Num, whereas the read methods send it
            ' as @tX_num.
            Return DataSetUpdate.SaveChanges("Update_qryMMSTransactionSalesOrder_GetByTransAction_Num", {New SqlParameter("@transaction_Num", transaction_Num)}, dataSet, tableName, transaction)
        End Function
    End Class

End Namespace
