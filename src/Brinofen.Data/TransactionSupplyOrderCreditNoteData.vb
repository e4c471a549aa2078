Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared, stateless wrappers around the credit note stored procedures. Each method builds its
    ''' SqlParameter array inline and hands it to DataUtility. The optional SqlTransaction is
    ''' forwarded untouched on every call, so callers choose whether several calls run inside one
    ''' transaction.
    ''' </summary>
    Public Class TransactionSupplyOrderCreditNoteData

        ''' <summary>
        ''' Inserts a credit note for a transaction number and reports the new key back through the
        ''' ByRef lId. The Integer return is the value from ExecuteNonQuery, not the key.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSupplyOrderCreditNote_Insert(
            ByVal iTransaction_num As Long,
            ByVal reason As String,
            ByRef lId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The parameter is kept in its own variable because its Value is only filled in after
            ' execution. Marking it Output is what makes SqlClient copy the procedure's value back
            ' into this object.
            Dim lIdParameter As New SqlParameter("@lId", lId) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECTransactionSupplyOrderCreditNote_Insert", {
                New SqlParameter("@iTransaction_num", iTransaction_num),
                New SqlParameter("@reason", reason),
                lIdParameter}, Nothing, transaction)
            ' A NULL output becomes Nothing, which VB converts to 0 for a Long, so lId reads 0
            ' when the procedure sets no key. For example, an output of 57 leaves lId = 57. If
            ' ExecuteNonQuery throws, this line is never reached and lId keeps the value the
            ' caller passed in.
            lId = If(IsDBNull(lIdParameter.Value), Nothing, lIdParameter.Value)
            Return result
        End Function

        Public Shared Function qryRENVATECTransactionSupplyOrderCreditNote_ListByTransaction_num(
            ByVal id As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionSupplyOrderCreditNote_ListByTransactionNum", {New SqlParameter("@id", id)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Sends eleven filters in one array, and SqlClient infers each type from its VB value:
        ''' Long as bigint, Integer as int, Date as datetime, String as nvarchar. A String passed as
        ''' Nothing gives the parameter a null Value, which SqlClient treats as not supplied, so the
        ''' procedure's default for that parameter applies or the call fails.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSupplyOrderCreditNote_SelectInvoices(
            ByVal entityId As Long,
            ByVal zoneId As Integer,
            ByVal vendorId As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal invoiceNum As String,
            ByVal consInvoiceNum As String,
            ByVal orderNum As Long,
            ByVal unapprovedForPayment As Integer,
            ByVal type As String,
            ByVal userId As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionSupplyOrderCreditNote_SelectInvoices", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@zoneId", zoneId),
                New SqlParameter("@vendorId", vendorId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@invoiceNum", invoiceNum),
                New SqlParameter("@consInvoiceNum", consInvoiceNum),
                New SqlParameter("@orderNum", orderNum),
                New SqlParameter("@unapprovedForPayment", unapprovedForPayment),
                New SqlParameter("@type", type),
                New SqlParameter("@userId", userId)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Reader form of SelectInvoices: it calls the same procedure with the same eleven
        ''' parameters in the same order, so any change to that procedure's signature must be made
        ''' in both methods. It takes no table name or connection. The reader is not closed here, so
        ''' the caller must dispose it.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSupplyOrderCreditNote_SelectInvoices_Reader(
            ByVal entityId As Long,
            ByVal zoneId As Integer,
            ByVal vendorId As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal invoiceNum As String,
            ByVal consInvoiceNum As String,
            ByVal orderNum As Long,
            ByVal unapprovedForPayment As Integer,
            ByVal type As String,
            ByVal userId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECTransactionSupplyOrderCreditNote_SelectInvoices", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@zoneId", zoneId),
                New SqlParameter("@vendorId", vendorId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@invoiceNum", invoiceNum),
                New SqlParameter("@consInvoiceNum", consInvoiceNum),
                New SqlParameter("@orderNum", orderNum),
                New SqlParameter("@unapprovedForPayment", unapprovedForPayment),
                New SqlParameter("@type", type),
                New SqlParameter("@userId", userId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Points an existing credit note row at a transaction number. Both ids are Long, so they
        ''' go as bigint parameters.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSupplyOrderCreditNote_Update(
            ByVal transactionSupplyOrderCreditNoteId As Long,
            ByVal iTransaction_num As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionSupplyOrderCreditNote_Update", {
                New SqlParameter("@transactionSupplyOrderCreditNoteId", transactionSupplyOrderCreditNoteId),
                New SqlParameter("@iTransaction_num", iTransaction_num)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Same arguments as UpdateCredits plus paymentApproval, which is sent as int. The amounts
        ''' are Decimal, so SqlClient takes precision and scale from each value; for example, 12.50
        ''' is sent with scale 2 and is not rounded through floating point.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSupplyOrderCreditNote_UpdateCreditPaymentApproval(
            ByVal orderNum As Long,
            ByVal consInvoiceNum As String,
            ByVal creditNoteId As Long,
            ByVal invoiceAmount As Decimal,
            ByVal invoiceTaxAmount As Decimal,
            ByVal comment As String,
            ByVal paymentApproval As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionSupplyOrderCreditNote_UpdateCreditPaymentApproval", {
                New SqlParameter("@orderNum", orderNum),
                New SqlParameter("@consInvoiceNum", consInvoiceNum),
                New SqlParameter("@creditNoteId", creditNoteId),
                New SqlParameter("@invoiceAmount", invoiceAmount),
                New SqlParameter("@invoiceTaxAmount", invoiceTaxAmount),
                New SqlParameter("@comment", comment),
                New SqlParameter("@paymentApproval", paymentApproval)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Credit-side counterpart of UpdateInvoices. It identifies the credit by creditNoteId,
        ''' where UpdateInvoices uses invoiceNum, and sends the same order number, consolidated
        ''' invoice number, Decimal amounts and comment.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSupplyOrderCreditNote_UpdateCredits(
            ByVal orderNum As Long,
            ByVal consInvoiceNum As String,
            ByVal creditNoteId As Long,
            ByVal invoiceAmount As Decimal,
            ByVal invoiceTaxAmount As Decimal,
            ByVal comment As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionSupplyOrderCreditNote_UpdateCredits", {
                New SqlParameter("@orderNum", orderNum),
                New SqlParameter("@consInvoiceNum", consInvoiceNum),
                New SqlParameter("@creditNoteId", creditNoteId),
                New SqlParameter("@invoiceAmount", invoiceAmount),
                New SqlParameter("@invoiceTaxAmount", invoiceTaxAmount),
                New SqlParameter("@comment", comment)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionSupplyOrderCreditNote_UpdateInvoices(
            ByVal orderNum As Long,
            ByVal consInvoiceNum As String,
            ByVal invoiceNum As String,
            ByVal invoiceAmount As Decimal,
            ByVal invoiceTaxamount As Decimal,
            ByVal comment As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionSupplyOrderCreditNote_UpdateInvoices", {
                New SqlParameter("@orderNum", orderNum),
                New SqlParameter("@consInvoiceNum", consInvoiceNum),
                New SqlParameter("@invoiceNum", invoiceNum),
                New SqlParameter("@invoiceAmount", invoiceAmount),
                New SqlParameter("@invoiceTaxamount", invoiceTaxamount),
                New SqlParameter("@comment", comment)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionSupplyOrderCreditNote_UpdatePaymentApproval(
            ByVal orderNum As Long,
            ByVal consInvoiceNum As String,
            ByVal invoiceNum As String,
            ByVal orderInvoiceAmount As Decimal,
            ByVal orderInvoiceAmountTax As Decimal,
            ByVal comment As String,
            ByVal paymentApproval As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionSupplyOrderCreditNote_UpdatePaymentApproval", {
                New SqlParameter("@orderNum", orderNum),
                New SqlParameter("@consInvoiceNum", consInvoiceNum),
                New SqlParameter("@invoiceNum", invoiceNum),
                New SqlParameter("@orderInvoiceAmount", orderInvoiceAmount),
                New SqlParameter("@orderInvoiceAmountTax", orderInvoiceAmountTax),
                New SqlParameter("@comment", comment),
                New SqlParameter("@paymentApproval", paymentApproval)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Rewrites reason and reference for one credit note. A reason or reference of Nothing
        ''' gives a null parameter Value, which SqlClient treats as not supplied rather than as SQL
        ''' NULL.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSupplyOrderCreditNote_UpdateReason(
            ByVal transactionSupplyOrderCreditNoteId As Long,
            ByVal reason As String,
            ByVal reference As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionSupplyOrderCreditNote_UpdateReason", {
                New SqlParameter("@transactionSupplyOrderCreditNoteId", transactionSupplyOrderCreditNoteId),
                New SqlParameter("@reason", reason),
                New SqlParameter("@reference", reference)}, Nothing, transaction)
        End Function
    End Class

End Namespace
