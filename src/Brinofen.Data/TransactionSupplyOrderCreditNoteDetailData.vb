Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Stateless wrappers for credit note detail lines. Each method maps its arguments to named
    ''' SqlParameters and forwards them, with the optional transaction, to DataUtility.
    ''' </summary>
    Public Class TransactionSupplyOrderCreditNoteDetailData

        ''' <summary>
        ''' Locates the line by its own id together with its credit note id and transaction number.
        ''' Here iTransaction_num is an Integer, unlike the Long used by the credit note insert, so
        ''' a transaction number above 2,147,483,647 cannot be passed to this method.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrderCreditNoteDetail_Delete(
            ByVal transactionSupplyOrderCreditNoteDetailID As Long,
            ByVal transactionSupplyOrderCreditNoteID As Long,
            ByVal iTransaction_num As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSupplyOrderCreditNoteDetail_Delete", {
                New SqlParameter("@transactionSupplyOrderCreditNoteDetailID", transactionSupplyOrderCreditNoteDetailID),
                New SqlParameter("@transactionSupplyOrderCreditNoteID", transactionSupplyOrderCreditNoteID),
                New SqlParameter("@iTransaction_num", iTransaction_num)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Here creditQty is a Double, so SqlClient sends it as float, whereas
        ''' InsertCreditAndInvoice sends Decimal. A float carries binary rounding: 0.1, for example,
        ''' is not held exactly. The detail and credit note ids go as bigint.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrderCreditNoteDetail_Insert(
            ByVal transactionSupplyOrderDetailID As Long,
            ByVal creditQty As Double,
            ByVal transactionSupplyOrderCreditNoteID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSupplyOrderCreditNoteDetail_Insert", {
                New SqlParameter("@transactionSupplyOrderDetailID", transactionSupplyOrderDetailID),
                New SqlParameter("@creditQty", creditQty),
                New SqlParameter("@transactionSupplyOrderCreditNoteID", transactionSupplyOrderCreditNoteID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Records both the credit and the invoice quantity for one order line in a single call.
        ''' Both quantities are Decimal and are sent with the precision and scale of the values
        ''' given, and iTransaction_num is an Integer sent as int.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrderCreditNoteDetail_InsertCreditAndInvoice(
            ByVal transactionSupplyOrderDetailID As Long,
            ByVal creditQty As Decimal,
            ByVal invoiceQty As Decimal,
            ByVal transactionSupplyOrderCreditNoteID As Long,
            ByVal iTransaction_num As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSupplyOrderCreditNoteDetail_InsertCreditAndInvoice", {
                New SqlParameter("@transactionSupplyOrderDetailID", transactionSupplyOrderDetailID),
                New SqlParameter("@creditQty", creditQty),
                New SqlParameter("@invoiceQty", invoiceQty),
                New SqlParameter("@transactionSupplyOrderCreditNoteID", transactionSupplyOrderCreditNoteID),
                New SqlParameter("@iTransaction_num", iTransaction_num)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' DataSet form keyed only by the Integer order number. The table inside the returned
        ''' DataSet is named by tableName, and both the connection and the transaction are
        ''' forwarded.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrderCreditNoteDetail_ListItemsWithoutCreditNote(
            ByVal orderNum As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSTransactionSupplyOrderCreditNoteDetail_ListItemsWithoutCreditNote", {New SqlParameter("@orderNum", orderNum)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Reader keyed by the Integer order number. Nothing here closes it, so the caller must
        ''' dispose it once the rows have been read.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrderCreditNoteDetail_ListOrderCreditDetails_Reader(
            ByVal orderNum As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionSupplyOrderCreditNoteDetail_ListOrderCreditDetails", {New SqlParameter("@orderNum", orderNum)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Update counterpart of InsertCreditAndInvoice. The detail line id, credit note id and
        ''' transaction number locate the row, and the two Decimal quantities carry the credit and
        ''' invoice amounts sent to the procedure.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrderCreditNoteDetail_UpdateCreditAndInvoice(
            ByVal transactionSupplyOrderCreditNoteDetailID As Long,
            ByVal transactionSupplyOrderCreditNoteID As Long,
            ByVal iTransaction_num As Integer,
            ByVal creditQty As Decimal,
            ByVal invoiceQty As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSupplyOrderCreditNoteDetail_UpdateCreditAndInvoice", {
                New SqlParameter("@transactionSupplyOrderCreditNoteDetailID", transactionSupplyOrderCreditNoteDetailID),
                New SqlParameter("@transactionSupplyOrderCreditNoteID", transactionSupplyOrderCreditNoteID),
                New SqlParameter("@iTransaction_num", iTransaction_num),
                New SqlParameter("@creditQty", creditQty),
                New SqlParameter("@invoiceQty", invoiceQty)}, Nothing, transaction)
        End Function
    End Class

End Namespace
