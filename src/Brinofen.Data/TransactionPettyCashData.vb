Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' All members are Shared pass-throughs to DataUtility. Reads return either an open IDataReader
    ''' or a DataSet, and writes return ExecuteNonQuery's Integer unchanged. Each one accepts an
    ''' optional SqlTransaction so several calls can share one transaction.
    ''' </summary>
    Public Class TransactionPettyCashData

        Public Shared Function qryMMSPettyCash_Delete(
            ByVal transactionPettyCashID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Deletes by the single ID and returns ExecuteNonQuery's Integer as is. No check is
            ' made here on what that result is.
            Return DataUtility.ExecuteNonQuery("qryMMSPettyCash_Delete", {New SqlParameter("@transactionPettyCashID", transactionPettyCashID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSPettyCash_Insert(
            ByVal entityId As Long,
            ByVal entityTypeId As Long,
            ByVal ownerEntityId As Long,
            ByVal fiscalYear As Integer,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal periodNo As Integer,
            ByVal transactioncashDepositId As Long,
            ByVal supplier As String,
            ByVal gst As Decimal,
            ByVal totalAmount As Decimal,
            ByVal comments As String,
            ByVal glAccountNumber As String,
            ByVal transactiondate As DateTime,
            ByVal invoiceNumber As String,
            ByVal linkType As Integer,
            ByVal linkId As Long,
            ByVal taxable As Boolean,
            ByVal registerId As Long,
            ByVal clerkIDName As String,
            ByVal clerkID As Long,
            ByVal pettyCashTypeID As Integer,
            ByVal pettyCashSubTypeID As Long,
            ByVal shiftNumber As Integer,
            ByVal businessDay As DateTime,
            ByRef transactionpettyCashId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Unlike the payment and promo inserts, this output parameter is built from the ByRef
            ' value itself. Its type is therefore inferred as BigInt from the Long, and the
            ' caller's incoming value only seeds Value before the call. Direction Output is what
            ' lets the procedure hand the new ID back.
            Dim transactionpettyCashIdParameter As New SqlParameter("@transactionpettyCashId", transactionpettyCashId) With {.Direction = ParameterDirection.Output}
            ' SqlParameter infers each SQL type from the CLR type. Long goes as BigInt, Integer as
            ' Int, Decimal as Decimal, Boolean as Bit, DateTime as DateTime and String as
            ' NVarChar. For example, taxable True is sent as Bit 1. A Nothing string such as
            ' comments gives a parameter with no value, not DBNull.Value.
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSPettyCash_Insert", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@entityTypeId", entityTypeId),
                New SqlParameter("@ownerEntityId", ownerEntityId),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@transactioncashDepositId", transactioncashDepositId),
                New SqlParameter("@supplier", supplier),
                New SqlParameter("@gst", gst),
                New SqlParameter("@totalAmount", totalAmount),
                New SqlParameter("@comments", comments),
                New SqlParameter("@glAccountNumber", glAccountNumber),
                New SqlParameter("@transactiondate", transactiondate),
                New SqlParameter("@invoiceNumber", invoiceNumber),
                New SqlParameter("@linkType", linkType),
                New SqlParameter("@linkId", linkId),
                New SqlParameter("@taxable", taxable),
                New SqlParameter("@registerId", registerId),
                New SqlParameter("@clerkIDName", clerkIDName),
                New SqlParameter("@clerkID", clerkID),
                New SqlParameter("@pettyCashTypeID", pettyCashTypeID),
                New SqlParameter("@pettyCashSubTypeID", pettyCashSubTypeID),
                New SqlParameter("@shiftNumber", shiftNumber),
                New SqlParameter("@businessDay", businessDay),
                transactionpettyCashIdParameter}, Nothing, transaction)
            ' transactionpettyCashId is a plain Long, not a Nullable. A DBNull output therefore
            ' becomes Nothing, and that converts to 0, so the caller's variable ends up at 0. Any
            ' other output is converted from the boxed value. This read has to follow the execute
            ' call.
            transactionpettyCashId = If(IsDBNull(transactionpettyCashIdParameter.Value), Nothing, transactionpettyCashIdParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Filters one entity by a start and end trading-date pair. The grid query below takes the
        ''' same shape of arguments but sends calendar dates under different parameter names, so the
        ''' two are not interchangeable. The caller must dispose the reader.
        ''' </summary>
        Public Shared Function qryMMSPettyCash_SelectByBusinessDayForGrid_Reader(
            ByVal entityID As Long,
            ByVal startTradingDate As DateTime,
            ByVal endTradingDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSPettyCash_SelectByBusinessDayForGrid", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startTradingDate", startTradingDate),
                New SqlParameter("@endTradingDate", endTradingDate)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSPettyCash_SelectById_Reader(
            ByVal transactionpettyCashId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Single-ID lookup. The open reader belongs to the caller, and nothing here closes it.
            Return DataUtility.ExecuteReader("qryMMSPettyCash_SelectById", {New SqlParameter("@transactionpettyCashId", transactionpettyCashId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSPettyCash_SelectByTransactionDateForGrid_Reader(
            ByVal entityID As Long,
            ByVal calendarStartDate As DateTime,
            ByVal calendarEndDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Same argument shape as the business-day grid query above. Only the procedure and the
            ' parameter names @calendarStartDate and @calendarEndDate differ.
            Return DataUtility.ExecuteReader("qryMMSPettyCash_SelectByTransactionDateForGrid", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@calendarStartDate", calendarStartDate),
                New SqlParameter("@calendarEndDate", calendarEndDate)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSPettyCash_UpdateWithClerkIDName(
            ByVal transactionpettyCashId As Long,
            ByVal glAccountNumber As String,
            ByVal transactiondate As DateTime,
            ByVal invoiceNumber As String,
            ByVal totalAmount As Decimal,
            ByVal taxable As Boolean,
            ByVal gst As Decimal,
            ByVal comments As String,
            ByVal clerkIDName As String,
            ByVal clerkID As Long,
            ByVal pettyCashTypeID As Integer,
            ByVal shiftNumber As Integer,
            ByVal businessDay As DateTime,
            ByVal transactioncashDepositId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Sends fourteen values keyed by transactionpettyCashId. These include the clerk name
            ' and ID, shift number, business day and cash deposit ID, none of which the
            ' register-based update below sends. Choose the variant whose field set matches what
            ' the row should hold.
            Return DataUtility.ExecuteNonQuery("qryMMSPettyCash_UpdateWithClerkIDName", {
                New SqlParameter("@transactionpettyCashId", transactionpettyCashId),
                New SqlParameter("@glAccountNumber", glAccountNumber),
                New SqlParameter("@transactiondate", transactiondate),
                New SqlParameter("@invoiceNumber", invoiceNumber),
                New SqlParameter("@totalAmount", totalAmount),
                New SqlParameter("@taxable", taxable),
                New SqlParameter("@gst", gst),
                New SqlParameter("@comments", comments),
                New SqlParameter("@clerkIDName", clerkIDName),
                New SqlParameter("@clerkID", clerkID),
                New SqlParameter("@pettyCashTypeID", pettyCashTypeID),
                New SqlParameter("@shiftNumber", shiftNumber),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@transactioncashDepositId", transactioncashDepositId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSPettyCash_UpdateWithRegisterID(
            ByVal transactionpettyCashId As Long,
            ByVal glAccountNumber As String,
            ByVal transactiondate As DateTime,
            ByVal invoiceNumber As String,
            ByVal totalAmount As Decimal,
            ByVal taxable As Boolean,
            ByVal gst As Decimal,
            ByVal comments As String,
            ByVal registerId As Long,
            ByVal pettyCashTypeID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Sends registerId in place of the clerk, shift, business-day and deposit fields;
            ' otherwise the values match the clerk-based update. Nothing here reads the row first,
            ' so every listed field is overwritten with what the caller passes.
            Return DataUtility.ExecuteNonQuery("qryMMSPettyCash_UpdateWithRegisterID", {
                New SqlParameter("@transactionpettyCashId", transactionpettyCashId),
                New SqlParameter("@glAccountNumber", glAccountNumber),
                New SqlParameter("@transactiondate", transactiondate),
                New SqlParameter("@invoiceNumber", invoiceNumber),
                New SqlParameter("@totalAmount", totalAmount),
                New SqlParameter("@taxable", taxable),
                New SqlParameter("@gst", gst),
                New SqlParameter("@comments", comments),
                New SqlParameter("@registerId", registerId),
                New SqlParameter("@pettyCashTypeID", pettyCashTypeID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSPettyCashType_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Passes an explicitly empty SqlParameter array because this procedure takes no
            ' inputs. tableName (default "table0") and the optional connection are forwarded
            ' unchanged to ExecuteDataSet.
            Return DataUtility.ExecuteDataSet("qryMMSPettyCashType_ListAll", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSTransactionPettyCash_CheckForInvalid_Scalar(
            ByVal entityID As Long,
            ByVal businessDayStart As DateTime,
            ByVal businessDayEnd As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            ' Returns the raw scalar as Object with no conversion, so the caller must handle
            ' Nothing and DBNull itself. This differs from the CInt wrapper used for the
            ' offsite-location check.
            Return DataUtility.ExecuteScalar("qryMMSTransactionPettyCash_CheckForInvalid", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@businessDayStart", businessDayStart),
                New SqlParameter("@businessDayEnd", businessDayEnd)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' fiscalYear is a String here, while the single-row Insert takes an Integer. clerkId is an
        ''' Integer and shiftNumber a Long, the reverse of Insert. As a result clerkId goes as Int
        ''' and shiftNumber as BigInt, and fiscalYear goes as NVarChar. For example, "2024" is sent
        ''' as text.
        ''' </summary>
        Public Shared Function qryMMSTransactionPettyCash_InsertReportGroup(
            ByVal entityID As Long,
            ByVal entityTypeID As Long,
            ByVal ownerEntityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal periodNo As Integer,
            ByVal transactionCashDepositID As Long,
            ByVal supplier As String,
            ByVal comments As String,
            ByVal clerkIDName As String,
            ByVal clerkId As Integer,
            ByVal reportGroup As String,
            ByVal openDate As DateTime,
            ByVal closeDate As DateTime,
            ByVal pettyCashTypeID As Integer,
            ByVal shiftNumber As Long,
            ByVal businessDay As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionPettyCash_InsertReportGroup", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@entityTypeID", entityTypeID),
                New SqlParameter("@ownerEntityID", ownerEntityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@transactionCashDepositID", transactionCashDepositID),
                New SqlParameter("@supplier", supplier),
                New SqlParameter("@comments", comments),
                New SqlParameter("@clerkIDName", clerkIDName),
                New SqlParameter("@clerkId", clerkId),
                New SqlParameter("@reportGroup", reportGroup),
                New SqlParameter("@openDate", openDate),
                New SqlParameter("@closeDate", closeDate),
                New SqlParameter("@pettyCashTypeID", pettyCashTypeID),
                New SqlParameter("@shiftNumber", shiftNumber),
                New SqlParameter("@businessDay", businessDay)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionPettyCash_UpdateTransactionCashDepositID(
            ByVal entityID As Long,
            ByVal clerkIDName As String,
            ByVal openDate As DateTime,
            ByVal closeDate As DateTime,
            ByVal businessDay As DateTime,
            ByVal clerkID As Integer,
            ByVal shiftNumber As Long,
            ByVal transactionCashDepositID As Long,
            ByVal byShift As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Sends nine values. byShift travels as a Bit, and shiftNumber as BigInt because it is
            ' a Long. How byShift changes which rows get transactionCashDepositID is decided
            ' inside the stored procedure, not here.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionPettyCash_UpdateTransactionCashDepositID", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@clerkIDName", clerkIDName),
                New SqlParameter("@openDate", openDate),
                New SqlParameter("@closeDate", closeDate),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@clerkID", clerkID),
                New SqlParameter("@shiftNumber", shiftNumber),
                New SqlParameter("@transactionCashDepositID", transactionCashDepositID),
                New SqlParameter("@byShift", byShift)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionPettyCashReimbursable_Delete(
            ByVal transactionPettyCashID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' transactionPettyCashID is typed Object, so the value is boxed as given. A Long goes
            ' as BigInt and DBNull.Value goes as SQL NULL. Nothing gives a parameter with no value
            ' at all.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionPettyCashReimbursable_Delete", {New SqlParameter("@transactionPettyCashID", transactionPettyCashID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionPettyCashReimbursable_GetByID_Reader(
            ByVal transactionPettyCashId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Same single-ID pattern as SelectById, but against the reimbursable procedure. The
            ' caller must dispose the returned reader.
            Return DataUtility.ExecuteReader("qryMMSTransactionPettyCashReimbursable_GetByID", {New SqlParameter("@transactionPettyCashId", transactionPettyCashId)}, Nothing, transaction)
        End Function
    End Class

End Namespace
